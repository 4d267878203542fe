' Builds question sheet 6 and runs the form's buttons. mon6 creates two random linear-function
' problems, draws them on img with gyou2, and stores the expected equations in monkotas(19) and
' monkotas(20). The answer button redraws the stored monkotas entries for the current monnum onto
' img3, so it only shows something after a mon call. The output button calls mon1 to mon6 in turn
' and copies img into the shared canvas after each call, because every call redraws the same img.
' It then hands canvas to Form72. The other handlers close or reopen the companion forms and copy
' pictures to the clipboard.
Partial Public Class Form71
    Inherits System.Windows.Forms.Form

#Region "問題2"
    Public Sub mon6()

        ' Setting monnum to 6 makes the answer button show monkotas(19) and monkotas(20).
        monnum = 6

        ' Clearing the answer panel keeps answers to the previous problem from staying on screen
        ' after new problems are drawn.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)

        'PictureBox3に表示
        PictureBox3.Image = img3

        ' The 600x600 white area matches the size Button8_Click copies out of img.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        Dim ka, kb, ha, hb As Integer
        Dim a, b, x1, x2, y1, y2 As Integer
        Dim s, t, k, h, k1 As String
        Dim t3 As String

        ' The first problem is regenerated until its reduced slope denominator kb is 1, so its
        ' slope is a whole number; the intercept may still be a fraction.
        Do
            ' rnd.Next(0, 19) returns 0 to 18, so subtracting 9 gives coordinates from -9 to 9.
            x1 = rnd.Next(0, 19) - 9
            y1 = rnd.Next(0, 19) - 9
            ' The second point is redrawn until it differs from the first in both x and y, so b is
            ' never zero and the slope is never zero.
            Do
                x2 = rnd.Next(0, 19) - 9
                y2 = rnd.Next(0, 19) - 9
            Loop While Not (x1 <> x2 And y1 <> y2)

            k = ""
            h = ""

            If x1 = x2 Then
                monkotas(19) = "x=" & x2.ToString
            Else
                ' The slope is a/b; when b is negative, both signs are flipped so the denominator
                ' is positive and the numerator carries the sign.
                a = y2 - y1
                b = x2 - x1
                If b < 0 Then
                    a = -1 * a
                    b = -1 * b
                End If
                Dim gcd As Integer = 1

                ' The loop keeps the largest i up to 100 that divides both values. For example, a
                ' = -4 and b = 6 give gcd 2. Since |b| is at most 18, the limit of 100 is always
                ' enough.
                For i As Integer = 1 To 100
                    If a Mod i = 0 And b Mod i = 0 Then
                        gcd = i
                    End If
                Next

                ' gcd divides a and b exactly, so CInt only converts the type and never rounds.
                ka = CInt(a / gcd)
                kb = CInt(b / gcd)

                ' For a whole-number slope, coefficients 1 and -1 are written as x and -x with no
                ' digit.
                If kb = 1 Then
                    Select Case ka
                        Case Is < -1
                            k = ka.ToString & "x"
                        Case Is = -1
                            k = "-x"
                        Case Is = 0
                            k = ""
                        Case Is = 1
                            k = "x"
                        Case Is > 1
                            k = ka.ToString & "x"
                    End Select
                Else
                    If ka < 0 Then
                        k1 = "-"
                    Else
                        k1 = ""
                    End If
                    ' A fractional slope keeps its sign outside the #num/den# part. For example,
                    ' ka = -2 and kb = 3 give "-#2/3#x".
                    k = k1 & "#" & Math.Abs(ka).ToString & "/" & kb.ToString & "#x"
                End If

                ' The intercept is y2 minus slope times x2, written over the common denominator x2
                ' - x1. For points (1,3) and (3,7): a = 7*2 - 4*2... more exactly a = 7*2 - 4*3 =
                ' 2 and b = 2, which reduce to ha = 1, hb = 1 and give "+1". With slope "2x" the
                ' answer becomes "y=2x+1".
                a = y2 * (x2 - x1) - (y2 - y1) * x2
                b = x2 - x1
                If b < 0 Then
                    b = -1 * b
                    a = -1 * a
                End If

                gcd = 1

                For i As Integer = 1 To 100
                    If a Mod i = 0 And b Mod i = 0 Then
                        gcd = i
                    End If
                Next

                ha = CInt(a / gcd)
                hb = CInt(b / gcd)

                ' A whole-number intercept gets an explicit "+" when positive and is left out
                ' entirely when zero.
                If hb = 1 Then
                    Select Case ha
                        Case Is < 0
                            h = ha.ToString
                        Case Is = 0
                            h = ""
                        Case Is > 0
                            h = "+" & ha.ToString
                    End Select
                Else
                    ' A fractional intercept always has its sign written first, because it follows
                    ' the x term.
                    If ha < 0 Then
                        k1 = "-"
                    Else
                        k1 = "+"
                    End If
                    h = k1 & "#" & Math.Abs(ha).ToString & "/" & hb.ToString & "#"
                End If

                If ha = 0 Then
                    h = ""
                End If
            End If

            ' This is the answer string the answer button later prints for (1).
            monkotas(19) = "y=" & k & h

            ' The problem text is built inside the loop, so it always describes the same points as
            ' the accepted answer.
            t = "　x=" & x1.ToString & "のときy=" & y1.ToString & "，x=" & x2.ToString & "のときy=" & y2.ToString & "である１次関数の式"

        Loop While Not (kb = 1)

        ' The second problem uses the same steps but does not require a whole-number slope. It is
        ' regenerated only while its equation string equals the first problem's.
        Do
            x1 = rnd.Next(0, 19) - 9
            y1 = rnd.Next(0, 19) - 9
            Do
                x2 = rnd.Next(0, 19) - 9
                y2 = rnd.Next(0, 19) - 9
            Loop While Not (x1 <> x2 And y1 <> y2)

            k = ""
            h = ""

            If x1 = x2 Then
                monkotas(20) = "x=" & x2.ToString
            Else
                a = y2 - y1
                b = x2 - x1
                If b < 0 Then
                    a = -1 * a
                    b = -1 * b
                End If
                Dim gcd As Integer = 1

                For i As Integer = 1 To 100
                    If a Mod i = 0 And b Mod i = 0 Then
                        gcd = i
                    End If
                Next

                ka = CInt(a / gcd)
                kb = CInt(b / gcd)

                If kb = 1 Then
                    Select Case ka
                        Case Is < -1
                            k = ka.ToString & "x"
                        Case Is = -1
                            k = "-x"
                        Case Is = 0
                            k = ""
                        Case Is = 1
                            k = "x"
                        Case Is > 1
                            k = ka.ToString & "x"
                    End Select
                Else
                    If ka < 0 Then
                        k1 = "-"
                    Else
                        k1 = ""
                    End If
                    k = k1 & "#" & Math.Abs(ka).ToString & "/" & kb.ToString & "#x"
                End If

                a = y2 * (x2 - x1) - (y2 - y1) * x2
                b = x2 - x1
                If b < 0 Then
                    b = -1 * b
                    a = -1 * a
                End If

                gcd = 1

                For i As Integer = 1 To 100
                    If a Mod i = 0 And b Mod i = 0 Then
                        gcd = i
                    End If
                Next

                ha = CInt(a / gcd)
                hb = CInt(b / gcd)

                If hb = 1 Then
                    Select Case ha
                        Case Is < 0
                            h = ha.ToString
                        Case Is = 0
                            h = ""
                        Case Is > 0
                            h = "+" & ha.ToString
                    End Select
                Else
                    If ha < 0 Then
                        k1 = "-"
                    Else
                        k1 = "+"
                    End If
                    h = k1 & "#" & Math.Abs(ha).ToString & "/" & hb.ToString & "#"
                End If

                If ha = 0 Then
                    h = ""
                End If
            End If

            monkotas(20) = "y=" & k & h

            t3 = "　x=" & x1.ToString & "のときy=" & y1.ToString & "，x=" & x2.ToString & "のときy=" & y2.ToString & "である１次関数の式"

        Loop While monkotas(20) = monkotas(19)

        ' Layout: the heading goes at the top, problem (1) at y = 60, and problem (2) at y = 300.
        s = "　次の式を求めなさい。"

        gyou2(0, 0, "６．", 5)
        gyou2(30, 0, s, 20)

        gyou2(20, 60, "(1)", 5)
        gyou2(20, 300, "(2)", 5)

        gyou2(60, 60, t, 18)
        gyou2(60, 300, t3, 18)

        PictureBox1.Image = img

    End Sub

#End Region

    '印刷ボタン
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Each of Form74 to Form76 is closed before Show, so it comes up as a new instance instead
        ' of leaving an already open window as it was.
        Form74.Close()
        Form74.Show()
        Form75.Close()
        Form75.Show()
        Form76.Close()
        Form76.Show()
    End Sub

    '読み込みボタン
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' The panel is cleared first so answers for a different problem do not remain underneath.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)

        Dim f As Integer = 0

        ' Each problem owns fixed monkotas indexes: 1–4, 5–8, 9–12, 13–16, 17–18 and 19–20. Any
        ' other monnum leaves only the cleared panel.
        Select Case (monnum)
            Case 1
                g3.DrawString("１．", fnt, Brushes.Black, 0, f)

                ' With f = 0, the offset f - 13 + 40 puts the first answer 27 pixels below the
                ' heading.
                gyou23(0, f - 13 + 40, "(1) " & monkotas(1), 15)
                gyou23(0, f - 13 + 85, "(2) " & monkotas(2), 15)
                gyou23(0, f - 13 + 130, "(3) " & monkotas(3), 15)
                gyou23(0, f - 13 + 175, "(4) " & monkotas(4), 15)
            Case 2
                g3.DrawString("２．", fnt, Brushes.Black, 0, f)

                gyou23(0, f - 13 + 40, "(1) " & monkotas(5), 15)
                gyou23(0, f - 13 + 90, "(2) " & monkotas(6), 15)
                gyou23(0, f - 13 + 140, "(3) " & monkotas(7), 15)
                gyou23(0, f - 13 + 190, "(4) " & monkotas(8), 15)
            Case 3
                g3.DrawString("３．", fnt, Brushes.Black, 0, f)

                gyou23(0, f - 13 + 40, "(1) " & monkotas(9), 15)
                gyou23(0, f - 13 + 85, "(2) " & monkotas(10), 15)
                gyou23(0, f - 13 + 130, "(3) " & monkotas(11), 15)
                gyou23(0, f - 13 + 175, "(4) " & monkotas(12), 15)
            Case 4
                g3.DrawString("４．", fnt, Brushes.Black, 0, f)

                gyou23(0, f - 13 + 40, "(1) " & monkotas(13), 15)
                gyou23(0, f - 13 + 90, "(2) " & monkotas(14), 15)
                gyou23(0, f - 13 + 140, "(3) " & monkotas(15), 15)
                gyou23(0, f - 13 + 190, "(4) " & monkotas(16), 15)
            Case 5
                g3.DrawString("５．", fnt, Brushes.Black, 0, f)

                gyou23(0, f - 13 + 40, "(1) " & monkotas(17), 15)
                gyou23(0, f - 13 + 100, "(2) " & monkotas(18), 15)
            Case 6
                g3.DrawString("６．", fnt, Brushes.Black, 0, f)

                gyou23(0, f - 13 + 40, "(1) " & monkotas(19), 15)
                gyou23(0, f - 13 + 100, "(2) " & monkotas(20), 15)

        End Select

        PictureBox3.Image = img3

    End Sub

    '出力ボタン
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        ' Form72 and Form73 are closed before the canvas is rebuilt, so they are shown again with
        ' the new sheet.
        Form72.Close()
        Form73.Close()

        'canvasにimgを貼り付けていく
        gc.FillRectangle(Brushes.White, 0, 0, 1300, 1935)

        ' Layout: the six 600x600 problems go in two columns at x = 25 and x = 675, and three rows
        ' at y = 0, 645 and 1290. The last row ends at 1890, inside the 1935 height.
        Dim f As Integer = 0

        ' Each mon call overwrites img, so its DrawImage must come right after it. Because mon6
        ' runs last, monnum ends at 6.
        mon1()
        gc.DrawImage(img, 25, f, 600, 600)
        mon4()
        gc.DrawImage(img, 675, f, 600, 600)

        f = 645

        mon2()
        gc.DrawImage(img, 25, f, 600, 600)
        mon5()
        gc.DrawImage(img, 675, f, 600, 600)

        f = 1290

        mon3()
        gc.DrawImage(img, 25, f, 600, 600)
        mon6()
        gc.DrawImage(img, 675, f, 600, 600)

        ' The divider at x = 650 sits midway between the left column's end (625) and the right
        ' column's start (675).
        gc.DrawLine(pen1b, 650, 0, 650, 1935)

        Form72.PictureBox1.Image = canvas

        Form72.Show()
        Form73.Show()
    End Sub

    'フォーム７１が閉じるとき、他の付随するフォームも閉じる
    Private Sub Form71_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' When this form closes, all five companion forms are closed with it.
        Form72.Close()
        Form73.Close()

        Form74.Close()
        Form75.Close()
        Form76.Close()
    End Sub

    '画像をクリックボードにコピーできるように
    Private Sub PictureBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        '「Yes」が選択された時の処理
        Dim result As Windows.Forms.DialogResult = Windows.Forms.MessageBox.Show("クリックボードにコピーしますか？",
                                        "",
                                        Windows.Forms.MessageBoxButtons.YesNo,
                                        Windows.Forms.MessageBoxIcon.Information)
        ' Passing True to SetDataObject keeps the image on the clipboard after the application
        ' exits.
        If result = Windows.Forms.DialogResult.Yes Then

            With Me.PictureBox1

                'PictureBox の Image プロパティが null (未設定) なら、何もしない.
                If Not (.Image Is Nothing) Then

                    'クリップボードに Image プロパティにセットされた
                    'オブジェクトをコピー (設定) する.
                    Windows.Forms.Clipboard.SetDataObject(.Image, True)

                    MessageBox.Show("クリックボードにコピーしました。")
                End If

            End With

        Else
            Exit Sub

        End If

    End Sub
    ''' <summary>
    ''' This handler matches the PictureBox1 one, but copies the answer panel image instead.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseClick
        '「Yes」が選択された時の処理
        Dim result As Windows.Forms.DialogResult = Windows.Forms.MessageBox.Show("クリックボードにコピーしますか？",
                                        "",
                                        Windows.Forms.MessageBoxButtons.YesNo,
                                        Windows.Forms.MessageBoxIcon.Information)
        If result = Windows.Forms.DialogResult.Yes Then

            With Me.PictureBox3

                'PictureBox の Image プロパティが null (未設定) なら、何もしない.
                If Not (.Image Is Nothing) Then

                    'クリップボードに Image プロパティにセットされた
                    'オブジェクトをコピー (設定) する.
                    Windows.Forms.Clipboard.SetDataObject(.Image, True)

                    MessageBox.Show("クリックボードにコピーしました。")
                End If

            End With

        Else
            Exit Sub

        End If

    End Sub

End Class
