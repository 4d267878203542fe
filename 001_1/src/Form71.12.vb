' Builds randomized worksheets on finding the equation of a straight line. mon3 gives integer
' slopes and intercepts, mon4 gives fractional ones, and mon5 gives two points the line passes
' through. Each routine first sets monnum and clears the g3 and g surfaces. It then generates
' question texts and writes the matching answer strings into the shared monkotas array, redrawing
' each later problem until its answer differs from the earlier ones. Finally it passes the heading
' and numbered items to gyou2 and shows img in PictureBox1. The Button click handlers only call
' these routines, and all randomness comes from the shared rnd.
Partial Public Class Form71
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds set 3 with four problems, each giving one point and an integer slope and asking for
    ''' the line; the answers go to monkotas(9) to monkotas(12).
    ''' </summary>
    Public Sub mon3()
        Dim nesu(10) As Integer
        Dim a, b, atai, btai As Integer
        Dim moji, mon1, mon2, mon3s, mon4s As String
        ' Records which set is currently shown: mon4 stores 4 and mon5 stores 5.
        monnum = 3


        ' The g3 surface is cleared to the full PictureBox3 size and img3 is reassigned, so
        ' nothing from an earlier set stays visible there.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        ' Only a fixed 600 by 600 area of g is blanked, which is the region the problem text below
        ' is drawn into.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)


        '問題の直線を作る 
        '傾き
        atai = rnd.Next(1, 10)
        ' rnd.Next(0, 2) returns 0 or 1, so the slope is negated half the time, giving a slope in
        ' -9..-1 or 1..9 and never 0.
        If rnd.Next(0, 2) < 1 Then
            atai = -1 * atai
        End If
        'y切片
        btai = rnd.Next(1, 10)
        ' The intercept is drawn like the slope, so it also falls in ±1..9 and is never zero.
        If rnd.Next(0, 2) < 1 Then
            btai = -1 * btai
        End If
        'x座標
        b = rnd.Next(0, 31) - 15
        'y座標
        a = atai * b + btai
        ' The question gives only the point and the slope, and the student must recover the
        ' intercept. The point uses b in -15..15 and a = atai*b + btai; for example atai=-3,
        ' btai=5, b=2 gives a=-1 and the text (2,-1), slope -3.
        mon1 = "　点(" & b.ToString & "," & a.ToString & ")を通り，傾きが" & atai.ToString & "の直線"

        '選択肢(0)を作る
        Select Case atai
            ' A slope of ±1 is written as a bare x or -x, and any other slope keeps its number, so
            ' -3 gives "y=-3x".
            Case Is < -1
                monkotas(9) = "y=" & atai.ToString & "x"
            Case -1
                monkotas(9) = "y=-x"
            Case 1
                monkotas(9) = "y=x"
            Case Is > 1
                monkotas(9) = "y=" & atai.ToString & "x"
        End Select
        ' A negative intercept already carries its minus sign from ToString, so only a positive
        ' one needs "+". With the values above the answer becomes "y=-3x+5".
        Select Case btai
            Case Is < 0
                monkotas(9) = monkotas(9) & btai.ToString
            Case 0
                monkotas(9) = monkotas(9)
            Case Is > 0
                monkotas(9) = monkotas(9) & "+" & btai.ToString
        End Select

        '問題の直線を作りなおし
        Do
            '傾き
            atai = rnd.Next(1, 10)
            ' The second problem repeats the same drawing. Only the answer string is compared, so
            ' a new point on the same line is rejected too, and the Do loop runs until
            ' monkotas(10) differs from monkotas(9).
            If rnd.Next(0, 2) < 1 Then
                atai = -1 * atai
            End If
            'y切片
            btai = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                btai = -1 * btai
            End If
            'x座標
            b = rnd.Next(0, 31) - 15
            'y座標
            a = atai * b + btai
            mon2 = "　点(" & b.ToString & "," & a.ToString & ")を通り，傾きが" & atai.ToString & "の直線"

            '選択肢(1)を作る
            Select Case atai
                Case Is < -1
                    monkotas(10) = "y=" & atai.ToString & "x"
                Case -1
                    monkotas(10) = "y=-x"
                Case 1
                    monkotas(10) = "y=x"
                Case Is > 1
                    monkotas(10) = "y=" & atai.ToString & "x"
            End Select
            Select Case btai
                Case Is < 0
                    monkotas(10) = monkotas(10) & btai.ToString
                Case 0
                    monkotas(10) = monkotas(10)
                Case Is > 0
                    monkotas(10) = monkotas(10) & "+" & btai.ToString
            End Select
        Loop While monkotas(10) = monkotas(9)    '重複していないこと

        ' The third problem is redrawn until its answer differs from both earlier answers, because
        ' Loop Until needs both inequalities to hold.
        Do
            '傾き
            atai = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                atai = -1 * atai
            End If
            'y切片
            btai = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                btai = -1 * btai
            End If
            'x座標
            b = rnd.Next(0, 31) - 15
            'y座標
            a = atai * b + btai
            mon3s = "　点(" & b.ToString & "," & a.ToString & ")を通り，傾きが" & atai.ToString & "の直線"

            '選択肢(2)を作る
            Select Case atai
                Case Is < -1
                    monkotas(11) = "y=" & atai.ToString & "x"
                Case -1
                    monkotas(11) = "y=-x"
                Case 1
                    monkotas(11) = "y=x"
                Case Is > 1
                    monkotas(11) = "y=" & atai.ToString & "x"
            End Select
            Select Case btai
                Case Is < 0
                    monkotas(11) = monkotas(11) & btai.ToString
                Case 0
                    monkotas(11) = monkotas(3)
                Case Is > 0
                    monkotas(11) = monkotas(11) & "+" & btai.ToString
            End Select
        Loop Until monkotas(11) <> monkotas(9) And monkotas(11) <> monkotas(10)   '重複していないこと

        ' The fourth problem must differ from all three earlier answers.
        Do
            '傾き
            atai = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                atai = -1 * atai
            End If
            'y切片
            btai = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                btai = -1 * btai
            End If
            'x座標
            b = rnd.Next(0, 31) - 15
            'y座標
            a = atai * b + btai
            mon4s = "　点(" & b.ToString & "," & a.ToString & ")を通り，傾きが" & atai.ToString & "の直線"

            '選択肢(3)を作る
            Select Case atai
                Case Is < -1
                    monkotas(12) = "y=" & atai.ToString & "x"
                Case -1
                    monkotas(12) = "y=-x"
                Case 1
                    monkotas(12) = "y=x"
                Case Is > 1
                    monkotas(12) = "y=" & atai.ToString & "x"
            End Select
            Select Case btai
                Case Is < 0
                    monkotas(12) = monkotas(12) & btai.ToString
                Case 0
                    monkotas(12) = monkotas(12)
                Case Is > 0
                    monkotas(12) = monkotas(12) & "+" & btai.ToString
            End Select
        Loop Until monkotas(12) <> monkotas(9) And monkotas(12) <> monkotas(10) And monkotas(12) <> monkotas(11)   '重複していないこと

        ' The problem text is drawn after img is set as the PictureBox1 image.
        PictureBox1.Image = img
        moji = "　次の直線の式を求めなさい。"
        ' The heading and instruction sit on the top row, and the four numbered items follow at
        ' vertical offsets 50, 190, 330 and 470, 140 apart.
        gyou2(0, 0, "３．", 5)
        gyou2(30, 0, moji, 20)
        gyou2(20, 50, "(1)", 5)
        gyou2(60, 50, mon1, 18)
        gyou2(20, 190, "(2)", 5)
        gyou2(60, 190, mon2, 18)
        gyou2(20, 330, "(3)", 5)
        gyou2(60, 330, mon3s, 18)
        gyou2(20, 470, "(4)", 5)
        gyou2(60, 470, mon4s, 18)

    End Sub

    ''' <summary>
    ''' Regenerates set 4 each time the button is clicked.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub

    ''' <summary>
    ''' Builds set 4 with four problems whose slope, intercept and point coordinate may be
    ''' fractions. The answers go to monkotas(13) to monkotas(16), and fractions are written as
    ''' #numerator/denominator# with any sign outside the hashes.
    ''' </summary>
    Public Sub mon4()
        Dim nesu(10) As Integer
        Dim b, abunsi, abunbo, bunsi, bbunsi, bbunbo, bunbo, kouyaku As Integer
        Dim moji, ymoji, fugou As String
        Dim mon1 As String = ""
        Dim mon2 As String = ""
        Dim mon3s As String = ""
        Dim mon4s As String = ""
        ' Set 4 uses answer slots 13 to 16, separate from set 3 (9 to 12) and set 5 (17 to 18), so
        ' answers from different sets do not overwrite each other in monkotas.
        monnum = 4


        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)


        '問題の直線を作る 
        '傾き
        abunsi = rnd.Next(1, 10)
        ' The slope numerator is ±1..9 and the Else branch leaves it unchanged.
        If rnd.Next(0, 2) < 1 Then
            abunsi = -1 * abunsi
        Else
            abunsi = abunsi
        End If
        ' The denominator is 1..10, redrawn while it equals the numerator, so an unreduced
        ' positive n/n slope is never produced.
        Do
            abunbo = rnd.Next(1, 11)
        Loop While abunsi = abunbo
        bunsi = abunsi
        bunbo = abunbo
        kouyaku = 1
        Dim amoji, bmoji As String
        ' kouyaku ends as the largest x up to 15 that divides both parts. Since the denominator is
        ' at most 10, this is their greatest common divisor; VB Mod gives 0 for negative
        ' multiples, so -6 and 4 give kouyaku=2.
        For x As Integer = 1 To 15
            If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                kouyaku = x
            End If
        Next
        ' Dividing by kouyaku is exact, so CInt only turns the Double back into an Integer. -6/4
        ' becomes -3/2.
        abunsi = CInt(bunsi / kouyaku)
        abunbo = CInt(bunbo / kouyaku)
        'y切片
        bbunsi = rnd.Next(1, 10)
        If rnd.Next(0, 2) < 1 Then
            bbunsi = -1 * bbunsi
        Else
            bbunsi = bbunsi
        End If
        ' The intercept denominator is only 1 or 2, so the reduction below can only divide an even
        ' numerator by 2, for example 6/2 to 3/1.
        bbunbo = rnd.Next(1, 3)
        bunsi = bbunsi
        bunbo = bbunbo
        kouyaku = 1
        For x As Integer = 1 To 15
            If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                kouyaku = x
            End If
        Next
        bbunsi = CInt(bunsi / kouyaku)
        bbunbo = CInt(bunbo / kouyaku)
        ' A whole intercept is written as "+5" or "-5". A half keeps its sign outside the
        ' fraction, as "+#5/2#" or "-#5/2#", so it can be appended straight after the x term.
        If bbunbo = 1 Then
            If bbunsi < 0 Then
                bmoji = bbunsi.ToString
            Else
                bmoji = "+" & bbunsi.ToString
            End If
        Else
            If bbunsi < 0 Then
                fugou = "-"
            Else
                fugou = "+"
            End If
            bmoji = fugou & "#" & Math.Abs(bbunsi).ToString & "/" & bbunbo.ToString & "#"
        End If
        'x座標
        b = rnd.Next(0, 31) - 15
        'y座標
        bunsi = abunsi * b * bbunbo + bbunsi * abunbo
        ' The y value is (abunsi/abunbo)*b + bbunsi/bbunbo over the common denominator
        ' abunbo*bbunbo. For slope -3/2, intercept 5/2 and b=4: -3*4*2 + 5*2 = -14 over 4.
        bunbo = abunbo * bbunbo
        ' kouyaku still holds the last value, but x=1 always matches, so the loop replaces it with
        ' the largest divisor up to 20. A zero numerator is divisible by every x, so kouyaku
        ' becomes the largest divisor of the denominator up to 20.
        For x As Integer = 1 To 20
            ' The denominator here is at most 10 * 2 = 20, so this range covers every common
            ' factor. For a zero numerator kouyaku equals the denominator itself, and y is printed
            ' as plain 0. In the example, -14/4 reduces by 2 to -7/2.
            If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                kouyaku = x
            End If
        Next
        bunsi = CInt(bunsi / kouyaku)
        bunbo = CInt(bunbo / kouyaku)
        ' The y coordinate is written without a leading "+" because it appears inside the point,
        ' so -7/2 becomes "-#7/2#".
        If bunbo = 1 Then
            ymoji = bunsi.ToString
        Else
            If bunsi < 0 Then
                fugou = "-"
            Else
                fugou = ""
            End If
            ymoji = fugou & "#" & Math.Abs(bunsi).ToString & "/" & bunbo.ToString & "#"
        End If
        ' The slope uses the same notation, with no plus sign, so -3/2 becomes "-#3/2#" and 5/1
        ' becomes "5".
        If abunbo = 1 Then
            amoji = abunsi.ToString
        Else
            If abunsi < 0 Then
                fugou = "-"
            Else
                fugou = ""
            End If
            amoji = fugou & "#" & Math.Abs(abunsi).ToString & "/" & abunbo.ToString & "#"
        End If
        ' In the example the question reads point (4, -#7/2#) with slope -#3/2#, and the intercept
        ' is left for the student to find.
        mon1 = "　点(" & b.ToString & "," & ymoji & ")を通り，傾きが" & amoji & "の直線"

        '選択肢(0)を作る
        monkotas(13) = "y=" & amoji & "x"
        ' A slope that reduced to ±1 over 1 loses its coefficient. For example -4/4 reduces to
        ' "-1" and the answer starts "y=-x".
        If amoji = "1" Then
            monkotas(13) = "y=x"
        End If
        If amoji = "-1" Then
            monkotas(13) = "y=-x"
        End If
        ' The intercept string already carries its sign, so the example answer is
        ' "y=-#3/2#x+#5/2#".
        monkotas(13) = monkotas(13) & bmoji

        '問題の直線を作りなおし
        Do
            '傾き
            abunsi = rnd.Next(1, 10)
            ' The second problem repeats the whole slope, intercept and point generation and is
            ' redrawn while its answer string equals the first.
            If rnd.Next(0, 2) < 1 Then
                abunsi = -1 * abunsi
            Else
                abunsi = abunsi
            End If
            Do
                abunbo = rnd.Next(1, 11)
            Loop While abunsi = abunbo
            bunsi = abunsi
            bunbo = abunbo
            kouyaku = 1
            For x As Integer = 1 To 15
                If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                    kouyaku = x
                End If
            Next
            abunsi = CInt(bunsi / kouyaku)
            abunbo = CInt(bunbo / kouyaku)
            'y切片
            bbunsi = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                bbunsi = -1 * bbunsi
            Else
                bbunsi = bbunsi
            End If
            bbunbo = rnd.Next(1, 3)
            bunsi = bbunsi
            bunbo = bbunbo
            kouyaku = 1
            For x As Integer = 1 To 15
                If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                    kouyaku = x
                End If
            Next
            bbunsi = CInt(bunsi / kouyaku)
            bbunbo = CInt(bunbo / kouyaku)
            If bbunbo = 1 Then
                If bbunsi < 0 Then
                    bmoji = bbunsi.ToString
                Else
                    bmoji = "+" & bbunsi.ToString
                End If
            Else
                If bbunsi < 0 Then
                    fugou = "-"
                Else
                    fugou = "+"
                End If
                bmoji = fugou & "#" & Math.Abs(bbunsi).ToString & "/" & bbunbo.ToString & "#"
            End If
            'x座標
            b = rnd.Next(0, 31) - 15
            'y座標
            bunsi = abunsi * b * bbunbo + bbunsi * abunbo
            bunbo = abunbo * bbunbo
            For x As Integer = 1 To 20
                If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                    kouyaku = x
                End If
            Next
            bunsi = CInt(bunsi / kouyaku)
            bunbo = CInt(bunbo / kouyaku)
            If bunbo = 1 Then
                ymoji = bunsi.ToString
            Else
                If bunsi < 0 Then
                    fugou = "-"
                Else
                    fugou = ""
                End If
                ymoji = fugou & "#" & Math.Abs(bunsi).ToString & "/" & bunbo.ToString & "#"
            End If
            If abunbo = 1 Then
                amoji = abunsi.ToString
            Else
                If abunsi < 0 Then
                    fugou = "-"
                Else
                    fugou = ""
                End If
                amoji = fugou & "#" & Math.Abs(abunsi).ToString & "/" & abunbo.ToString & "#"
            End If
            mon2 = "　点(" & b.ToString & "," & ymoji & ")を通り，傾きが" & amoji & "の直線"

            '選択肢(1)を作る
            monkotas(14) = "y=" & amoji & "x"
            If amoji = "1" Then
                monkotas(14) = "y=x"
            End If
            If amoji = "-1" Then
                monkotas(14) = "y=-x"
            End If
            monkotas(14) = monkotas(14) & bmoji
        Loop While monkotas(14) = monkotas(13)    '重複していないこと

        ' The third problem repeats the generation and is redrawn until its answer differs from
        ' monkotas(13) and monkotas(14).
        Do
            '傾き
            abunsi = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                abunsi = -1 * abunsi
            Else
                abunsi = abunsi
            End If
            Do
                abunbo = rnd.Next(1, 11)
            Loop While abunsi = abunbo
            bunsi = abunsi
            bunbo = abunbo
            kouyaku = 1
            For x As Integer = 1 To 15
                If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                    kouyaku = x
                End If
            Next
            abunsi = CInt(bunsi / kouyaku)
            abunbo = CInt(bunbo / kouyaku)
            'y切片
            bbunsi = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                bbunsi = -1 * bbunsi
            Else
                bbunsi = bbunsi
            End If
            bbunbo = rnd.Next(1, 3)
            bunsi = bbunsi
            bunbo = bbunbo
            kouyaku = 1
            For x As Integer = 1 To 15
                If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                    kouyaku = x
                End If
            Next
            bbunsi = CInt(bunsi / kouyaku)
            bbunbo = CInt(bunbo / kouyaku)
            If bbunbo = 1 Then
                If bbunsi < 0 Then
                    bmoji = bbunsi.ToString
                Else
                    bmoji = "+" & bbunsi.ToString
                End If
            Else
                If bbunsi < 0 Then
                    fugou = "-"
                Else
                    fugou = "+"
                End If
                bmoji = fugou & "#" & Math.Abs(bbunsi).ToString & "/" & bbunbo.ToString & "#"
            End If
            'x座標
            b = rnd.Next(0, 31) - 15
            'y座標
            bunsi = abunsi * b * bbunbo + bbunsi * abunbo
            bunbo = abunbo * bbunbo
            For x As Integer = 1 To 20
                If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                    kouyaku = x
                End If
            Next
            bunsi = CInt(bunsi / kouyaku)
            bunbo = CInt(bunbo / kouyaku)
            If bunbo = 1 Then
                ymoji = bunsi.ToString
            Else
                If bunsi < 0 Then
                    fugou = "-"
                Else
                    fugou = ""
                End If
                ymoji = fugou & "#" & Math.Abs(bunsi).ToString & "/" & bunbo.ToString & "#"
            End If
            If abunbo = 1 Then
                amoji = abunsi.ToString
            Else
                If abunsi < 0 Then
                    fugou = "-"
                Else
                    fugou = ""
                End If
                amoji = fugou & "#" & Math.Abs(abunsi).ToString & "/" & abunbo.ToString & "#"
            End If
            mon3s = "　点(" & b.ToString & "," & ymoji & ")を通り，傾きが" & amoji & "の直線"

            '選択肢(2)を作る
            monkotas(15) = "y=" & amoji & "x"
            If amoji = "1" Then
                monkotas(15) = "y=x"
            End If
            If amoji = "-1" Then
                monkotas(15) = "y=-x"
            End If
            monkotas(15) = monkotas(15) & bmoji
        Loop Until monkotas(15) <> monkotas(13) And monkotas(15) <> monkotas(14)   '重複していないこと

        ' The fourth problem repeats the generation and must differ from all three earlier answers
        ' in monkotas(13) to monkotas(15).
        Do
            '傾き
            abunsi = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                abunsi = -1 * abunsi
            End If
            Do
                abunbo = rnd.Next(1, 11)
            Loop While abunsi = abunbo
            bunsi = abunsi
            bunbo = abunbo
            kouyaku = 1
            For x As Integer = 1 To 15
                If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                    kouyaku = x
                End If
            Next
            abunsi = CInt(bunsi / kouyaku)
            abunbo = CInt(bunbo / kouyaku)
            'y切片
            bbunsi = rnd.Next(1, 10)
            If rnd.Next(0, 2) < 1 Then
                bbunsi = -1 * bbunsi
            End If
            bbunbo = rnd.Next(1, 3)
            bunsi = bbunsi
            bunbo = bbunbo
            kouyaku = 1
            For x As Integer = 1 To 15
                If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                    kouyaku = x
                End If
            Next
            bbunsi = CInt(bunsi / kouyaku)
            bbunbo = CInt(bunbo / kouyaku)
            If bbunbo = 1 Then
                If bbunsi < 0 Then
                    bmoji = bbunsi.ToString
                Else
                    bmoji = "+" & bbunsi.ToString
                End If
            Else
                If bbunsi < 0 Then
                    fugou = "-"
                Else
                    fugou = "+"
                End If
                bmoji = fugou & "#" & Math.Abs(bbunsi).ToString & "/" & bbunbo.ToString & "#"
            End If
            'x座標
            b = rnd.Next(0, 31) - 15
            'y座標
            bunsi = abunsi * b * bbunbo + bbunsi * abunbo
            bunbo = abunbo * bbunbo
            For x As Integer = 1 To 20
                If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                    kouyaku = x
                End If
            Next
            bunsi = CInt(bunsi / kouyaku)
            bunbo = CInt(bunbo / kouyaku)
            If bunbo = 1 Then
                ymoji = bunsi.ToString
            Else
                If bunsi < 0 Then
                    fugou = "-"
                Else
                    fugou = ""
                End If
                ymoji = fugou & "#" & Math.Abs(bunsi).ToString & "/" & bunbo.ToString & "#"
            End If
            If abunbo = 1 Then
                amoji = abunsi.ToString
            Else
                If abunsi < 0 Then
                    fugou = "-"
                Else
                    fugou = ""
                End If
                amoji = fugou & "#" & Math.Abs(abunsi).ToString & "/" & abunbo.ToString & "#"
            End If
            mon4s = "　点(" & b.ToString & "," & ymoji & ")を通り，傾きが" & amoji & "の直線"

            '選択肢(3)を作る
            monkotas(16) = "y=" & amoji & "x"
            If amoji = "1" Then
                monkotas(16) = "y=x"
            End If
            If amoji = "-1" Then
                monkotas(16) = "y=-x"
            End If
            monkotas(16) = monkotas(16) & bmoji
        Loop Until monkotas(16) <> monkotas(13) And monkotas(16) <> monkotas(14) And monkotas(16) <> monkotas(15)   '重複していないこと

        ' The layout matches set 3, with heading "４．" and items at vertical offsets 50, 190, 330
        ' and 470.
        PictureBox1.Image = img
        moji = "　次の式を求めなさい。"
        gyou2(0, 0, "４．", 5)
        gyou2(30, 0, moji, 20)
        gyou2(20, 50, "(1)", 5)
        gyou2(60, 50, mon1, 20)
        gyou2(20, 190, "(2)", 5)
        gyou2(60, 190, mon2, 20)
        gyou2(20, 330, "(3)", 5)
        gyou2(60, 330, mon3s, 20)
        gyou2(20, 470, "(4)", 5)
        gyou2(60, 470, mon4s, 20)

    End Sub

    ''' <summary>
    ''' Regenerates set 5 each time the button is clicked.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub

    ''' <summary>
    ''' Builds set 5 with two problems, each giving two lattice points; the answers go to
    ''' monkotas(17) and monkotas(18).
    ''' </summary>
    Public Sub mon5()
        monnum = 5


        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        Dim abunsi, abunbo, bbunsi, bbunbo, x1, x2, y1, y2, bunsi, bunbo, kouyaku As Integer
        Dim moji, fugou, amoji, bmoji, mon1, mon2 As String

        '問題の直線を作る
        Do
            '1点目
            x1 = rnd.Next(0, 19) - 9
            ' Both coordinates of each point come from rnd.Next(0, 19) - 9, which is -9..9.
            y1 = rnd.Next(0, 19) - 9
            '2点目
            Do
                ' The second point is redrawn until it differs from the first in both x and y, so
                ' the line through them is neither vertical nor horizontal.
                x2 = rnd.Next(0, 19) - 9
                y2 = rnd.Next(0, 19) - 9
            Loop Until x1 <> x2 And y1 <> y2
            amoji = ""
            bmoji = ""
            If x1 = x2 Then
                monkotas(17) = "x=" & x2.ToString
            Else
                '傾き
                bunsi = y2 - y1
                ' The slope is dy/dx. If dx is negative both parts are negated, so the reduced
                ' fraction always carries its sign on the numerator.
                bunbo = x2 - x1
                If bunbo < 0 Then
                    bunsi = -1 * bunsi
                    bunbo = -1 * bunbo
                End If
                kouyaku = 1
                ' |dx| is at most 18, so testing divisors up to 100 is enough to find the greatest
                ' common divisor.
                For x As Integer = 1 To 100
                    If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                        kouyaku = x
                    End If
                Next
                abunsi = CInt(bunsi / kouyaku)
                abunbo = CInt(bunbo / kouyaku)
                ' An integer slope is written as a coefficient of x, with ±1 shortened to x or -x,
                ' so 4/2 reduced to 2/1 gives "2x".
                If abunbo = 1 Then
                    Select Case abunsi
                        Case Is < -1
                            amoji = abunsi.ToString & "x"
                        Case -1
                            amoji = "-x"
                        Case 0
                            amoji = ""
                        Case 1
                            amoji = "x"
                        Case Is > 1
                            amoji = abunsi.ToString & "x"
                    End Select
                Else
                    If abunsi < 0 Then
                        fugou = "-"
                    Else
                        fugou = ""
                    End If
                    ' A fractional slope puts the sign before the hashes and the x after them, for
                    ' example "-#3/4#x".
                    amoji = fugou & "#" & Math.Abs(abunsi).ToString & "/" & abunbo.ToString & "#x"
                End If
                'y切片
                bunsi = y2 * (x2 - x1) - (y2 - y1) * x2
                ' The intercept is y2 - slope*x2, written over dx as y2*dx - dy*x2. For the points
                ' (1,3) and (3,7): 7*2 - 4*3 = 2 over 2, which reduces to 1.
                bunbo = x2 - x1
                If bunbo < 0 Then
                    bunbo = -1 * bunbo
                    bunsi = -1 * bunsi
                End If
                kouyaku = 1
                ' A zero numerator is divisible by every x, so kouyaku becomes dx itself (at most
                ' 18). The fraction then reduces to 0/1 and takes the Case 0 branch.
                For x As Integer = 1 To 100
                    If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                        kouyaku = x
                    End If
                Next
                bbunsi = CInt(bunsi / kouyaku)
                bbunbo = CInt(bunbo / kouyaku)
                ' A whole intercept is written as "+1" or "-1", and zero is left out entirely, so
                ' the answer reads like "y=2x".
                If bbunbo = 1 Then
                    Select Case bbunsi
                        Case Is < 0
                            bmoji = bbunsi.ToString
                        Case 0
                            bmoji = ""
                        Case Is > 0
                            bmoji = "+" & bbunsi.ToString
                    End Select
                Else
                    If bbunsi < 0 Then
                        fugou = "-"
                    Else
                        fugou = "+"
                    End If
                    bmoji = fugou & "#" & Math.Abs(bbunsi).ToString & "/" & bbunbo.ToString & "#"
                End If
                ' Any zero intercept is cleared as well, so a zero value never leaves a sign or
                ' fraction behind.
                If bbunsi = 0 Then
                    bmoji = ""
                End If
            End If
            ' The answer joins the slope and intercept parts; the points (1,3) and (3,7) give
            ' "y=2x+1".
            monkotas(17) = "y=" & amoji & bmoji
            ' The first problem is redrawn until its reduced slope has denominator 1, so problem
            ' (1) always has an integer slope.
            mon1 = "　2点(" & x1.ToString & "," & y1.ToString & ")，(" & x2.ToString & "," & y2.ToString & ")を通る直線の式"
        Loop Until abunbo = 1

        '問題の直線を作りなおし
        Do
            '1点目
            x1 = rnd.Next(0, 19) - 9
            ' The second problem has no integer-slope condition, so its slope may be fractional.
            ' It is redrawn only while its answer equals monkotas(17).
            y1 = rnd.Next(0, 19) - 9
            '2点目
            Do
                x2 = rnd.Next(0, 19) - 9
                y2 = rnd.Next(0, 19) - 9
            Loop Until x1 <> x2 And y1 <> y2
            amoji = ""
            bmoji = ""
            If x1 = x2 Then
                monkotas(18) = "x=" & x2.ToString
            Else
                '傾き
                bunsi = y2 - y1
                bunbo = x2 - x1
                If bunbo < 0 Then
                    bunsi = -1 * bunsi
                    bunbo = -1 * bunbo
                End If
                kouyaku = 1
                For x As Integer = 1 To 100
                    If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                        kouyaku = x
                    End If
                Next
                abunsi = CInt(bunsi / kouyaku)
                abunbo = CInt(bunbo / kouyaku)
                If abunbo = 1 Then
                    Select Case abunsi
                        Case Is < -1
                            amoji = abunsi.ToString & "x"
                        Case -1
                            amoji = "-x"
                        Case 0
                            amoji = ""
                        Case 1
                            amoji = "x"
                        Case Is > 1
                            amoji = abunsi.ToString & "x"
                    End Select
                Else
                    If abunsi < 0 Then
                        fugou = "-"
                    Else
                        fugou = ""
                    End If
                    amoji = fugou & "#" & Math.Abs(abunsi).ToString & "/" & abunbo.ToString & "#x"
                End If
                'y切片
                bunsi = y2 * (x2 - x1) - (y2 - y1) * x2
                bunbo = x2 - x1
                If bunbo < 0 Then
                    bunbo = -1 * bunbo
                    bunsi = -1 * bunsi
                End If
                kouyaku = 1
                For x As Integer = 1 To 100
                    If bunsi Mod x = 0 And bunbo Mod x = 0 Then
                        kouyaku = x
                    End If
                Next
                bbunsi = CInt(bunsi / kouyaku)
                bbunbo = CInt(bunbo / kouyaku)
                If bbunbo = 1 Then
                    Select Case bbunsi
                        Case Is < 0
                            bmoji = bbunsi.ToString
                        Case 0
                            bmoji = ""
                        Case Is > 0
                            bmoji = "+" & bbunsi.ToString
                    End Select
                Else
                    If bbunsi < 0 Then
                        fugou = "-"
                    Else
                        fugou = "+"
                    End If
                    bmoji = fugou & "#" & Math.Abs(bbunsi).ToString & "/" & bbunbo.ToString & "#"
                End If
                If bbunsi = 0 Then
                    bmoji = ""
                End If
            End If
            ' The second answer is formatted the same way as monkotas(17), so the two strings can
            ' be compared directly to reject duplicates.
            monkotas(18) = "y=" & amoji & bmoji
            mon2 = "　2点(" & x1.ToString & "," & y1.ToString & ")，(" & x2.ToString & "," & y2.ToString & ")を通る直線の式"
        Loop While monkotas(18) = monkotas(17)    '重複していないこと

        moji = "　次の式を求めなさい。"
        gyou2(0, 0, "５．", 5)
        gyou2(30, 0, moji, 20)
        ' Set 5 has only two items, so they are spaced wider, at vertical offsets 60 and 300.
        gyou2(20, 60, "(1)", 5)
        gyou2(20, 300, "(2)", 5)
        gyou2(60, 60, mon1, 25)
        gyou2(60, 300, mon2, 25)
        ' Here img is assigned to PictureBox1 after the text calls, the reverse of the order in
        ' mon3 and mon4.
        PictureBox1.Image = img

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub
End Class
