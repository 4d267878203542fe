''' <summary>
''' Plots the inverse-proportion curve y = a1 / x on a 420×460 bitmap that carries a dotted grid at
''' 20 pixels per unit, with the origin at pixel (210, 230). The coefficient is read from TextBox11,
''' and its sign is held separately in Label24, which Button8 and the + and - keys toggle; Button7
''' then calls graphwrite. Every drawing goes through the shared Graphics g onto img, so curves pile
''' up until Button2 repaints the blank grid. Clicking the picture offers to copy it to the
''' clipboard.
''' </summary>
Public Class Form24
    Dim img As New Bitmap(420, 460)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim fnt As Font = New Font("ＭＳ　Ｐ明朝", 10)
    Dim mypen1 As New Pen(Color.Black, 1)
    Dim mypen2 As New Pen(Color.Black, 3)
    Dim i, kx, ky, grafhnumber As Integer
    Dim s As String
    Dim ta As Boolean
    Dim gta As Boolean
    Dim mypen3 As New Pen(Color.Black, 3)
    Dim a1 As Single
    Dim irob As Brush
    Dim fnte As New Font("Times New Roman", 14, FontStyle.Italic)

    Declare Function timeGetTime Lib "winmm.dll" () As Long
    ''' <summary>
    ''' Waits until waittime milliseconds have passed on the winmm clock, calling DoEvents on each
    ''' pass so the form keeps handling messages during the pause.
    ''' </summary>
    Private Sub Wait(ByVal waittime As Long)
        Dim start As Long = timeGetTime()
        Dim result As Long
        Do While result < waittime
            If timeGetTime() - start < waittime Then
                System.Windows.Forms.Application.DoEvents()
            Else
                result = waittime
            End If
        Loop
    End Sub

    ''' <summary>
    ''' kx and ky are the pixel position of the origin, and each unit is 20 pixels. A point at x
    ''' units is drawn at kx + 20x and ky - 20*a1/x. For example, with a1 = 6 and x = 2 (pp40), the
    ''' point is (250, 230 - 120/2 = 170), which is 3 units above the axis.
    ''' </summary>
    Sub graphwrite(ByVal a1 As Single)
        kx = 210
        ky = 230
        ' Redraws the axes and labels over whatever is already on img. Earlier curves are kept,
        ' because the background is not cleared here.
        memori()
        'グラフ描画
        Dim pm220 As New Point(-220 + kx, ky - ((a1 * 20) / (-11)))
        Dim pm200 As New Point(-200 + kx, ky - a1 * 20 / (-10))
        Dim pm180 As New Point(-180 + kx, ky - a1 * 20 / (-9))
        Dim pm160 As New Point(-160 + kx, ky - a1 * 20 / (-8))
        Dim pm140 As New Point(-140 + kx, ky - a1 * 20 / (-7))
        Dim pm120 As New Point(-120 + kx, ky - a1 * 20 / (-6))
        Dim pm100 As New Point(-100 + kx, ky - a1 * 20 / (-5))
        Dim pm80 As New Point(-80 + kx, ky - a1 * 20 / (-4))
        Dim pm60 As New Point(-60 + kx, ky - a1 * 20 / (-3))
        Dim pm40 As New Point(-40 + kx, ky - a1 * 20 / (-2))
        Dim pm32 As New Point(-32 + kx, ky - a1 * 20 / (-1.6))
        Dim pm26 As New Point(-26 + kx, ky - a1 * 20 / (-1.3))
        Dim pm20 As New Point(-20 + kx, ky - a1 * 20 / (-1))
        Dim pm16 As New Point(-16 + kx, ky - a1 * 20 / (-0.8))
        Dim pm12 As New Point(-12 + kx, ky - a1 * 20 / (-0.6))
        Dim pm8 As New Point(-8 + kx, ky - a1 * 20 / (-0.4))
        Dim pm4 As New Point(-4 + kx, ky - a1 * 20 / (-0.2))
        Dim pm2 As New Point(-2 + kx, ky - a1 * 20 / (-0.1))

        Dim pnta() As Point =
            {pm220, pm200, pm180, pm160, pm140, pm120, pm100, pm80, pm60, pm40, pm32, pm26,
    pm20, pm16, pm12, pm8, pm4, pm2}
        ' irokime overwrites irob from the ComboBox selection, and falls back to black when
        ' nothing matching is selected.
        irob = Brushes.Black
        irokime()
        Dim p As New Pen(irob, 3)
        ' A tension of 0.5 gives a cardinal spline through the points. The two branches are drawn
        ' as separate curves so that no line joins them across the asymptote at x = 0.
        g.DrawCurve(p, pnta, 0.5)
        PictureBox1.Image = img

        ' This is the branch for x > 0, mirroring the one above but with extra points between 2.3
        ' and 3.6. It is drawn with a tension of 0.9.
        Dim pp220 As New Point(+220 + kx, ky - a1 * 20 / (+11))
        Dim pp200 As New Point(+200 + kx, ky - a1 * 20 / (+10))
        Dim pp180 As New Point(+180 + kx, ky - a1 * 20 / (+9))
        Dim pp160 As New Point(+160 + kx, ky - a1 * 20 / (+8))
        Dim pp140 As New Point(+140 + kx, ky - a1 * 20 / (+7))
        Dim pp120 As New Point(+120 + kx, ky - a1 * 20 / (+6))
        Dim pp100 As New Point(+100 + kx, ky - a1 * 20 / (+5))
        Dim pp80 As New Point(+80 + kx, ky - a1 * 20 / (+4))
        Dim pp72 As New Point(+72 + kx, ky - a1 * 20 / (+3.6))
        Dim pp66 As New Point(+66 + kx, ky - a1 * 20 / (+3.3))
        Dim pp60 As New Point(+60 + kx, ky - a1 * 20 / (+3))
        Dim pp52 As New Point(+52 + kx, ky - a1 * 20 / (+2.6))
        Dim pp46 As New Point(+46 + kx, ky - a1 * 20 / (+2.3))
        Dim pp40 As New Point(+40 + kx, ky - a1 * 20 / (+2))
        Dim pp32 As New Point(+32 + kx, ky - a1 * 20 / (+1.6))
        Dim pp26 As New Point(+26 + kx, ky - a1 * 20 / (+1.3))
        Dim pp20 As New Point(+20 + kx, ky - a1 * 20 / (+1))
        Dim pp16 As New Point(+16 + kx, ky - a1 * 20 / (+0.8))
        Dim pp12 As New Point(+12 + kx, ky - a1 * 20 / (+0.6))
        Dim pp8 As New Point(+8 + kx, ky - a1 * 20 / (+0.4))
        Dim pp4 As New Point(+4 + kx, ky - a1 * 20 / (+0.2))
        Dim pp2 As New Point(+2 + kx, ky - a1 * 20 / (+0.1))

        Dim pntb() As Point =
            {pp220, pp200, pp180, pp160, pp140, pp120, pp100, pp80, pp72, pp66, pp60, pp52, pp46,
    pp40, pp32, pp26, pp20, pp16, pp12, pp8, pp4, pp2}
        g.DrawCurve(p, pntb, 0.9)
        p.Dispose()
        PictureBox1.Image = img
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Wipes every curve drawn so far, then repaints the empty grid.
        g.FillRectangle(Brushes.White, 0, 0, 420, 460)
        memori()
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' The dotted grid lines sit at 10 + 20i pixels, half a unit off the solid axes at 210 and 230,
    ''' so they mark the half-unit positions.
    ''' </summary>
    Sub memori()
        'グラフ用紙
        Dim pen As New Pen(Color.Black, 1)
        pen.DashStyle = Drawing2D.DashStyle.Dot 'グラフ用紙の目盛りは点線にする
        g.DrawRectangle(mypen2, 0, 0, 419, 459)
        'x軸の目盛りを描く
        For i = 0 To 20
            g.DrawLine(pen, i * 20 + 10, 0, i * 20 + 10, 460)
        Next
        'ｙ軸の目盛りを描く
        For i = 0 To 22
            g.DrawLine(pen, 0, i * 20 + 10, 420, i * 20 + 10)
        Next
        pen.Dispose()
        'ｘ軸とｙ軸
        g.DrawLine(mypen1, 210, 0, 210, 460)    'ｙ軸を描く
        g.DrawLine(mypen1, 0, 230, 420, 230)    'ｘ軸を描く
        ' The x labels run from -10 to 10 in steps of 2, and each is drawn with its left edge at
        ' i*20. Single-character labels are padded with two spaces to line up with the wider ones.
        For i = 0 To 20 Step 2
            s = (i - 10).ToString("0")
            If s.Length = 1 Then s = "  " & s
            g.DrawString(s, fnt, Brushes.Black, i * 20, 232)
        Next
        For i = 2 To 10 Step 2
            s = i.ToString()
            If s.Length = 1 Then s = "  " & s
            ' The top of each label is placed 10 pixels above its grid line at 230 - 20i. For
            ' example, the label 2 is drawn at 180 for the line at 190.
            g.DrawString(s, fnt, Brushes.Black, 190, 220 - (i * 20))
        Next
        For i = 2 To 10 Step 2
            s = (i * (-1)).ToString()
            ' Negative labels such as "-2" are two characters long, so they get the padding that
            ' makes them as wide as "-10".
            If s.Length = 2 Then s = "  " & s
            g.DrawString(s, fnt, Brushes.Black, 187, 220 + (i * 20))
        Next
        g.DrawString("x", fnte, Brushes.Black, 406, 212)
        g.DrawString("y", fnte, Brushes.Black, 198, -5)
    End Sub

    Sub irokime() '色指定
        Select Case CStr(ComboBox1.SelectedItem)
            Case "黒"
                irob = Brushes.Black
            Case "青"
                irob = Brushes.Blue
            Case "緑"
                irob = Brushes.Green
            Case "赤"
                irob = Brushes.Red
            Case "紺"
                irob = Brushes.Navy
            Case "紫"
                irob = Brushes.Fuchsia
            Case "桃"
                irob = Brushes.DeepPink
            Case "茶"
                irob = Brushes.SaddleBrown
            Case "橙"
                irob = Brushes.OrangeRed
            Case Else
                irob = Brushes.Black
        End Select
    End Sub

    ''' <summary>
    ''' gta is set to True to match a Label24 that shows "-", which is the state Button8 and the key
    ''' handler toggle from.
    ''' </summary>
    Private Sub Form24_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        g.FillRectangle(Brushes.White, 0, 0, 420, 460)
        memori()
        PictureBox1.Image = img
        ta = True
        gta = True

        With ComboBox1
            .Items.Add("青")
            .Items.Add("緑")
            .Items.Add("赤")
            .Items.Add("紺")
            .Items.Add("紫")
            .Items.Add("桃")
            .Items.Add("茶")
            .Items.Add("橙")
        End With
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim result As DialogResult
        result = MessageBox.Show("クリックボードにコピーしますか？", "", Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    ' Passing True as the second argument keeps the image on the clipboard after
                    ' the application exits.
                    Clipboard.SetDataObject(.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Single.TryParse uses the current culture; empty or non-numeric text draws nothing. The
        ' sign comes from Label24, not from the text.
        If Not Single.TryParse(TextBox11.Text, a1) Then Return
        ' Only the exact text "-" negates the value. Any other label text leaves it positive.
        If Label24.Text = "-" Then a1 = a1 * (-1)
        graphwrite(a1)
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Lets through digits, backspace, minus and decimal point, and suppresses every other key.
        If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso
           e.KeyChar <> ControlChars.Back AndAlso
           e.KeyChar <> "-"c AndAlso
           e.KeyChar <> "."c Then
            'イベントをキャンセルする
            e.Handled = True
        End If
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Flips between a negative sign (Label24 shows "-", gta is True) and a positive one (empty
        ' label, gta is False).
        If gta = True Then
            Label24.Text = ""
            gta = False
        Else
            Label24.Text = "-"
            gta = True
        End If
    End Sub

    Private Sub TextBox11_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox11.KeyPress
        ' Every key except a digit or backspace is suppressed, including + and -. Those two are
        ' never typed into the box; instead they only set the sign shown in Label24 below.
        If (e.KeyChar < "0"c OrElse "9"c < e.KeyChar) AndAlso
    e.KeyChar <> ControlChars.Back Then
            '押されたキーが 0～9でない場合は、イベントをキャンセルする
            e.Handled = True
        End If

        'プラスボタンが押された時の動き
        If e.KeyChar = "+"c Then

            Label24.Text = ""
            gta = False

            'マイナスボタンが押された時の動き
        ElseIf e.KeyChar = "-"c Then
            Label24.Text = "-"
            gta = True
        End If
    End Sub
End Class
