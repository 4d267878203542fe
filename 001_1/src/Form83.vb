' Lays out strings as formatted text on bitmaps and shows the result in PictureBox1, with options
' to print the form or copy the image to the clipboard. On load, strings copied from Form81 are
' drawn by gyou23 onto the large img3 surface, which is then scaled into img and assigned to the
' picture box. The gyou routines share one scheme: they consume the string one character at a
' time, read certain marker characters as formatting commands, and track the pen's x offset in
' pixels and a width count in half-width units. They wrap to a new line when either count passes a
' limit set by su. Printing first copies the form's client area from the screen into memoryImage
' with the GDI BitBlt call; the PrintPage handler then draws that bitmap, and PrintForm disposes
' it afterwards.
Imports System.Text
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Public Class Form83

    'PrintFormで印刷するフォームと同じか、それより大きなサイズのBitmapオブジェクトを作成
    '   しておく
    Dim memoryImage As Bitmap

    Dim kotacan1 As New Bitmap(600, 600)
    Dim kotacan2 As New Bitmap(600, 600)
    Dim kotacan3 As New Bitmap(600, 600)
    Dim kotacan4 As New Bitmap(600, 600)
    Dim kotacan5 As New Bitmap(600, 600)
    Dim kotacan6 As New Bitmap(600, 600)
    Dim g4can1 As New Bitmap(600, 50)
    Dim g4can2 As New Bitmap(600, 50)
    Dim g4can3 As New Bitmap(600, 50)
    Dim g4can4 As New Bitmap(600, 50)
    Dim g4can5 As New Bitmap(600, 50)
    Dim g4can6 As New Bitmap(600, 50)
    ''' <summary>
    ''' img is what PictureBox1 displays; Form83_Load paints it white and then draws img3 into it at
    ''' a reduced size. gyou and gyou2 also draw on it through g.
    ''' </summary>
    Dim img As New Bitmap(800, 1600)
    ''' <summary>
    ''' Each Graphics field is created once from its bitmap when the form is constructed and stays
    ''' bound to it, so the drawing routines write straight into that bitmap.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)
    ''' <summary>
    ''' img2 is the 170 by 50 target of gyou22, drawn through g2.
    ''' </summary>
    Dim img2 As New Bitmap(170, 50)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is the surface gyou23 draws on through g3; at 1000 by 1600 it is wider than img, so it
    ''' is scaled down when copied.
    ''' </summary>
    Dim img3 As New Bitmap(1000, 1600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim fntc As New Font("Times New Roman", 26.0F) ' 変数"fntc"にフォントを設定
    ''' <summary>
    ''' Italic Times New Roman is used for the lowercase latin letters a to z, which are drawn 6
    ''' pixels higher than text in the main font.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 23.0F, FontStyle.Italic)

    Dim fnt As New Font("ＭＳ 明朝", 20.0F) ' 変数"fnt"にフォントを設定
    ''' <summary>
    ''' Smaller font for the raised digits that stand in for ^ and ~.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12.0F)
    ''' <summary>
    ''' Italic Mincho, used only for £ groups in gyou22.
    ''' </summary>
    Dim fnti As New Font("ＭＳ 明朝", 20.0F, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every fraction bar, root overline and arc in the gyou routines.
    ''' </summary>
    Dim pen1b As Pen = New Pen(Color.Black, 1) ' 黒、幅が1のPen
    Dim pen2b As Pen = New Pen(Color.Black, 2) ' 黒、幅が2のPen

    ''' <summary>
    ''' Both arrays take indices 0 to 27, so each has 28 elements.
    ''' </summary>
    Dim monkota(27) As Integer
    Dim monkotas(27) As String


    ''' <summary>
    ''' GDI block copy that CaptureControl uses to move pixels from the form's device context into a
    ''' bitmap.
    ''' </summary>
    <DllImport("gdi32.dll")>
    Private Shared Function BitBlt(hdcDest As IntPtr,
        nXDest As Integer, nYDest As Integer,
        nWidth As Integer, nHeight As Integer,
        hdcSrc As IntPtr,
        nXSrc As Integer, nYSrc As Integer,
        dwRop As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Counts bytes in the Shift_JIS encoding. The gyou routines compare this with the character
    ''' count to tell one-byte characters, such as "A", from two-byte ones, such as 角.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is longer;
    ''' sRight("abcde", 2) gives "de". A negative iLength reaches Substring and throws.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String,
                                  ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length;
    ''' sLeft("abcde", 9) gives "abcde".
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String,
         ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(0, iLength)
        End If
    End Function


    '定数
    Const SRCCOPY As Integer = &HCC0020

    'フォームを印刷する
    Public Sub PrintForm(ByVal frm As Form)
        'フォームのClientRectangleの内容をBitmapに描く
        memoryImage = CaptureControl(frm)
        '印刷ドキュメントの作成
        Dim pd As New PrintDocument()
        'PrintPageイベントハンドラの追加
        AddHandler pd.PrintPage, AddressOf PrintDocument1_PrintPage
        '印刷ダイアログの作成
        Dim dlg As New PrintDialog()
        'PrintDocumentの指定
        dlg.Document = pd
        'ダイアログを表示する
        If dlg.ShowDialog() = DialogResult.OK Then
            '印刷開始
            pd.Print()
        End If
        '後始末
        memoryImage.Dispose()
        ' These disposals run whether the print dialog was confirmed or cancelled.
        dlg.Dispose()
        pd.Dispose()
    End Sub
    'コントロールのイメージを取得する
    Public Function CaptureControl(ByVal ctrl As Control) As Bitmap
        ' Graphics of the control as it appears on screen. Its device context is the BitBlt
        ' source, so the capture holds whatever is visible over the client area at this moment.
        Dim p As Graphics = ctrl.CreateGraphics()
        '描画先とするImageオブジェクトを作成する
        Dim canvas As New Bitmap(ctrl.ClientRectangle.Width,
            ctrl.ClientRectangle.Height, p)
        ' canvas was built with p, so it takes the control's resolution. g wraps canvas so that
        ' its device context can serve as the BitBlt destination.
        Dim g As Graphics = Graphics.FromImage(canvas)
        ' Both device contexts stay locked between GetHdc and ReleaseHdc, so neither Graphics may
        ' draw in between; both are released before the Graphics objects are disposed.
        Dim dc As IntPtr = p.GetHdc()
        Dim cdc As IntPtr = g.GetHdc()
        ' SRCCOPY copies the source pixels unchanged, filling canvas from its origin at the full
        ' client size.
        BitBlt(cdc, 0, 0, canvas.Width, canvas.Height,
            dc, 0, 0, SRCCOPY)
        p.ReleaseHdc(dc)
        g.ReleaseHdc(cdc)
        ' Only the two Graphics objects are disposed here. The caller owns canvas and must dispose
        ' it, as PrintForm does.
        g.Dispose()
        p.Dispose()
        '戻り値を返す
        Return canvas
    End Function
    'PrintPageイベントハンドラ
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object,
            ByVal e As PrintPageEventArgs)
        'PrintFormで描いたメモリイメージを描く
        e.Graphics.DrawImage(memoryImage, 75, 75)
    End Sub
    'ボタンをクリックしたとき
    Private Sub Button1_Click(ByVal sender As System.Object,
            ByVal e As System.EventArgs) Handles Button1.Click
        'Button1を非表示にする
        Button1.Hide()

        '   例なので、背景色を白にする
        Me.BackColor = Color.White
        ' Refresh repaints at once, so the hidden button and the white background are on screen
        ' before CaptureControl copies the screen pixels in PrintForm.
        Me.Refresh()
        '印刷する
        PrintForm(Me)
        '元に戻す
        Me.BackColor = SystemColors.Control

        'Button1を表示する
        Button1.Show()

    End Sub
    ''' <summary>
    ''' Draws st on img through g from the top-left corner, wrapping into lines. zz is the x offset,
    ''' zz2 is the line's y, and hankaku counts half-width units, with full-width characters
    ''' counting 2. A line breaks once hankaku exceeds su * 2; with su = 10, the line breaks after
    ''' 21 units. Each pass draws the first character of st and removes it, and the loop count is
    ''' fixed from the starting length, so every character is consumed.
    ''' </summary>
    Sub gyou(ByVal st As String, su As Integer)
        Dim len12, zz2, zz As Integer
        Dim Markanji As String
        'zz:x軸tenのx座標
        'zz2:1行目の行頭にくる座標を合わせる
        'su:1行の文字数
        Dim hankaku As Integer

        ' yoko is the line spacing: each break moves 40 pixels down.
        Dim yoko As Integer
        yoko = 40

        zz2 = 0
        zz = 0
        hankaku = 0

        'stは" "をスペースに改行をとってある

        For i As Integer = 1 To st.Length

            ' Lowercase a to z are found by string comparison. They are drawn in the italic latin
            ' font 6 pixels higher, with a 15-pixel advance.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, zz, zz2 - 6)
                zz = zz + 15
                hankaku = hankaku + 1
            Else
                Markanji = Strings.Left(st, 1)

                ' The ^ itself is not drawn; a small 2 appears in its place, 3 pixels in, with a
                ' 12-pixel advance.
                If Markanji = "^" Then
                    g.DrawString("2", fntt, Brushes.Black, zz + 3, zz2 + 0)
                    zz = zz + 12
                    hankaku = hankaku + 1
                Else
                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, zz, zz2)
                    ' A character whose Shift_JIS byte count equals its length takes one byte. It
                    ' advances 15 pixels and one unit; any other character advances 28 pixels and
                    ' two units.
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        zz = zz + 15
                        hankaku = hankaku + 1
                    Else
                        zz = zz + 28
                        hankaku = hankaku + 2
                    End If
                End If
            End If
            If hankaku > su * 2 Then
                ' Mid(st, 2, 1) is the next character, because the current one is still at
                ' position 1. If it is one of the four punctuation marks, it is drawn at the end
                ' of the full line instead of starting the next one. Appending a space and
                ' removing the current character leaves the mark first, so the Remove at the loop
                ' end consumes it while the string still covers the remaining passes.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, zz, zz2)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                len12 = zz
                hankaku = 0
                zz2 = zz2 + yoko
                zz = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, su As Integer)
        Dim len12 As Integer
        Dim zz As Integer
        Dim Markanji As String

        Dim hankaku As Integer

        Dim yoko As Integer
        yoko = 40
        yy = 12 + yy
        zz = 0
        hankaku = 0

        'stは" "をスペースに改行をとってある

        For i As Integer = 1 To st.Length

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + zz, yy - 6)
                zz = zz + 15
                hankaku = hankaku + 1
            Else
                Markanji = Strings.Left(st, 1)

                If Markanji = "~" Then
                    g.DrawString("3", fntt, Brushes.Black, xx + zz + 3, yy + 0)
                    zz = zz + 12
                    hankaku = hankaku + 1
                Else
                    If Markanji = "@" Then
                        ' The whole group is consumed in one pass. The opening @ is removed, suu
                        ' becomes the index of the closing @, and suu2 is the text between them.
                        ' st is then trimmed so the closing @ is first, ready for the Remove at
                        ' the loop end. Spaces are appended so that the passes fixed by the
                        ' starting length still find characters; these are drawn as trailing
                        ' blanks. A closing @ is required: without it suu is -1 and Strings.Left
                        ' throws.
                        st = st.Remove(0, 1) & "   "
                        Dim suu As Integer = st.IndexOf("@")
                        Dim suu2 As String = Strings.Left(st, suu)
                        Dim ssu As String = ""
                        For t As Integer = 1 To suu2.Length + 2
                            ssu = ssu & " "
                        Next
                        st = st.Remove(0, suu) & ssu

                        g.DrawString(suu2, fnt, Brushes.Black, xx + zz + 3, yy + 0)
                        ' The run advances 16 pixels and one unit per character, whatever each
                        ' character's width.
                        zz = zz + suu2.Length * 16
                        hankaku = hankaku + suu2.Length
                    Else

                        If Markanji = "&" Then
                            ' A plus 2 pixels up and a minus 8 pixels down in the same column form
                            ' one combined sign, 17 pixels wide.
                            g.DrawString("+", fnt, Brushes.Black, xx + zz + 3, yy - 2)
                            g.DrawString("-", fnt, Brushes.Black, xx + zz + 3, yy + 8)
                            zz = zz + 17
                            hankaku = hankaku + 1
                        Else
                            If Markanji = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xx + zz + 3, yy + 0)
                                zz = zz + 12
                                hankaku = hankaku + 1
                            Else
                                If Markanji = "#" Then
                                    ' #numerator/denominator# is read in steps. After the opening
                                    ' # is removed, suu2 is the text before /, then sUU3 is the
                                    ' text before the closing #, and st is left starting at that
                                    ' #. The padding keeps the later passes supplied with
                                    ' characters.
                                    st = st.Remove(0, 1) & " "
                                    Dim suu As Integer = st.IndexOf("/")
                                    Dim suu2 As String = Strings.Left(st, suu)

                                    st = st.Remove(0, suu + 1) & "   　  "
                                    suu = st.IndexOf("#")
                                    Dim sUU3 As String = Strings.Left(st, suu)
                                    st = st.Remove(0, suu) & "    　 " & Space(suu2.Length + sUU3.Length)
                                    ' A numerator of "0" draws only 0, and a denominator of "1"
                                    ' draws the numerator inline; otherwise the two parts are
                                    ' stacked around a bar.
                                    If suu2 = "0" Then
                                        g.DrawString("0", fnt, Brushes.Black, xx + zz, yy)
                                        zz = zz + 15
                                        hankaku = hankaku + 1
                                    Else
                                        If sUU3 = "1" Then
                                            g.DrawString(suu2, fnt, Brushes.Black, xx + zz, yy)
                                            zz = zz + suu2.Length * 15
                                            hankaku = hankaku + suu2.ToString.Length
                                        Else
                                            ' The shorter part is shifted right 7 pixels per
                                            ' missing character to centre it. The bar spans the
                                            ' longer part's length * 13 + 5 pixels, plus 2.
                                            ' Example #1/12#: jj = 7 and jj2 = 31, the numerator
                                            ' starts at offset 12, the bar runs from 5 to 38, zz
                                            ' grows by 43 and hankaku grows by 3.
                                            If suu2.ToString.Length < sUU3.ToString.Length Then
                                                Dim jj As Integer = (sUU3.ToString.Length - suu2.ToString.Length) * 7
                                                g.DrawString(suu2.ToString, fnt, Brushes.Black, xx + zz + 5 + jj, yy - 12)
                                                ' The numerator sits 12 pixels above the line's y,
                                                ' the denominator 11 pixels below it, and the bar 13
                                                ' pixels below it.
                                                g.DrawString(sUU3.ToString, fnt, Brushes.Black, xx + zz + 5, 23 + yy - 12)
                                                Dim jj2 As Integer = sUU3.ToString.Length * 13 + 5
                                                g.DrawLine(pen1b, xx + zz + 5, 25 + yy - 12, xx + zz + jj2 + 7, 25 + yy - 12)
                                                zz = zz + jj2 + 7 + 5
                                                hankaku = hankaku + sUU3.ToString.Length + 1
                                            Else
                                                Dim jj As Integer = (suu2.ToString.Length - sUU3.ToString.Length) * 7
                                                g.DrawString(suu2.ToString, fnt, Brushes.Black, xx + zz + 5, yy - 12)
                                                g.DrawString(sUU3.ToString, fnt, Brushes.Black, xx + zz + 5 + jj, 23 + yy - 12)
                                                Dim jj2 As Integer = suu2.ToString.Length * 13 + 5
                                                g.DrawLine(pen1b, xx + zz + 5, 25 + yy - 12, xx + zz + jj2 + 7, 25 + yy - 12)
                                                zz = zz + jj2 + 7 + 5
                                                hankaku = hankaku + suu2.ToString.Length + 1
                                            End If

                                        End If
                                    End If
                                Else
                                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + zz, yy)
                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then


                                        zz = zz + 15
                                        hankaku = hankaku + 1
                                    Else
                                        zz = zz + 28
                                        hankaku = hankaku + 2
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Unlike gyou, the line breaks as soon as hankaku reaches the limit rather than
            ' exceeds it. It also breaks when zz passes 27 pixels per allowed character.
            If hankaku >= su * 2 Or zz > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + zz, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                len12 = zz
                hankaku = 0
                yy = yy + yoko
                zz = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
    ''' <summary>
    ''' Follows gyou2 step for step, except that it draws on img3 through g3. Form83_Load uses it
    ''' for each text item it places.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, su As Integer)
        Dim len12 As Integer
        Dim zz As Integer
        Dim Markanji As String

        Dim hankaku As Integer

        Dim yoko As Integer
        yoko = 40
        yy = 12 + yy
        zz = 0
        hankaku = 0

        'stは" "をスペースに改行をとってある

        For i As Integer = 1 To st.Length

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + zz, yy - 6)
                zz = zz + 15
                hankaku = hankaku + 1
            Else
                Markanji = Strings.Left(st, 1)

                If Markanji = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + zz + 3, yy + 0)
                    zz = zz + 12
                    hankaku = hankaku + 1
                Else
                    If Markanji = "@" Then
                        st = st.Remove(0, 1) & "   "
                        Dim suu As Integer = st.IndexOf("@")
                        Dim suu2 As String = Strings.Left(st, suu)
                        Dim ssu As String = ""
                        For t As Integer = 1 To suu2.Length + 2
                            ssu = ssu & " "
                        Next
                        ' Example "@12@ab": after this line st is "@ab" followed by seven spaces.
                        ' The Remove at the loop end drops the @, so the five passes left draw a,
                        ' b and three blanks.
                        st = st.Remove(0, suu) & ssu

                        g3.DrawString(suu2, fnt, Brushes.Black, xx + zz + 3, yy + 0)
                        zz = zz + suu2.Length * 16
                        hankaku = hankaku + suu2.Length
                    Else

                        If Markanji = "&" Then
                            g3.DrawString("+", fnt, Brushes.Black, xx + zz + 3, yy - 2)
                            g3.DrawString("-", fnt, Brushes.Black, xx + zz + 3, yy + 8)
                            zz = zz + 17
                            hankaku = hankaku + 1
                        Else
                            If Markanji = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, xx + zz + 3, yy + 0)
                                zz = zz + 12
                                hankaku = hankaku + 1
                            Else
                                If Markanji = "#" Then
                                    st = st.Remove(0, 1) & " "
                                    Dim suu As Integer = st.IndexOf("/")
                                    Dim suu2 As String = Strings.Left(st, suu)

                                    st = st.Remove(0, suu + 1) & "   　  "
                                    suu = st.IndexOf("#")
                                    Dim sUU3 As String = Strings.Left(st, suu)
                                    ' Example "#1/2#x", 6 characters long: after this pass st
                                    ' begins with x followed by blank padding, enough for the 5
                                    ' passes left.
                                    st = st.Remove(0, suu) & "    　 " & Space(suu2.Length + sUU3.Length)
                                    If suu2 = "0" Then
                                        g3.DrawString("0", fnt, Brushes.Black, xx + zz, yy)
                                        zz = zz + 15
                                        hankaku = hankaku + 1
                                    Else
                                        If sUU3 = "1" Then
                                            g3.DrawString(suu2, fnt, Brushes.Black, xx + zz, yy)
                                            zz = zz + suu2.Length * 15
                                            hankaku = hankaku + suu2.ToString.Length
                                        Else
                                            If suu2.ToString.Length < sUU3.ToString.Length Then
                                                Dim jj As Integer = (sUU3.ToString.Length - suu2.ToString.Length) * 7
                                                g3.DrawString(suu2.ToString, fnt, Brushes.Black, xx + zz + 5 + jj, yy - 12)
                                                g3.DrawString(sUU3.ToString, fnt, Brushes.Black, xx + zz + 5, 23 + yy - 12)
                                                Dim jj2 As Integer = sUU3.ToString.Length * 13 + 5
                                                g3.DrawLine(pen1b, xx + zz + 5, 25 + yy - 12, xx + zz + jj2 + 7, 25 + yy - 12)
                                                zz = zz + jj2 + 7 + 5
                                                hankaku = hankaku + sUU3.ToString.Length + 1
                                            Else
                                                Dim jj As Integer = (suu2.ToString.Length - sUU3.ToString.Length) * 7
                                                g3.DrawString(suu2.ToString, fnt, Brushes.Black, xx + zz + 5, yy - 12)
                                                g3.DrawString(sUU3.ToString, fnt, Brushes.Black, xx + zz + 5 + jj, 23 + yy - 12)
                                                Dim jj2 As Integer = suu2.ToString.Length * 13 + 5
                                                g3.DrawLine(pen1b, xx + zz + 5, 25 + yy - 12, xx + zz + jj2 + 7, 25 + yy - 12)
                                                zz = zz + jj2 + 7 + 5
                                                hankaku = hankaku + suu2.ToString.Length + 1
                                            End If

                                        End If
                                    End If
                                Else
                                    g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + zz, yy)
                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then


                                        zz = zz + 15
                                        hankaku = hankaku + 1
                                    Else
                                        zz = zz + 28
                                        hankaku = hankaku + 2
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' The break rule is the same as in gyou2. With su = 15, as used for the section 3
            ' items, a line ends at 30 units or once the pen passes 405 pixels.
            If hankaku >= su * 2 Or zz > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + zz, yy)
                    st = st & " "

                    st = st.Remove(0, 1)
                End If
                len12 = zz
                hankaku = 0
                yy = yy + yoko
                zz = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
    Sub gyou22(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, su As Integer)
        Dim len12 As Integer
        Dim zz As Integer
        Dim Markanji As String

        Dim hankaku As Integer

        Dim yoko As Integer
        yoko = 40
        yy = 12 + yy
        zz = 0
        hankaku = 0

        'stは" "をスペースに改行をとってある

        For i As Integer = 1 To st.Length

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g2.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + zz, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    zz = zz + 22
                Else
                    zz = zz + 15
                End If
                hankaku = hankaku + 1
            Else
                Markanji = Strings.Left(st, 1)

                If Markanji = "~" Then
                    g2.DrawString("3", fntt, Brushes.Black, xx + zz + 3, yy + 0)
                    zz = zz + 12
                    hankaku = hankaku + 1
                Else
                    If Markanji = "&" Then
                        st = st.Remove(0, 1) & "   "
                        Dim suu As Integer = st.IndexOf("&")
                        Dim suu2 As String = Strings.Left(st, suu)
                        Dim ssu As String = ""
                        For t As Integer = 1 To suu2.Length + 2
                            ssu = ssu & " "
                        Next
                        st = st.Remove(0, suu) & ssu

                        ' The root sign takes 19 pixels before the text. zz then grows by 16 per
                        ' character plus 24, and the bar covers the last suu2.Length * 16 pixels
                        ' at yy + 1. Example &12&: zz grows by 56 and the bar covers the 32 pixels
                        ' that end at the new zz.
                        g2.DrawString("√", fnt, Brushes.Black, xx + zz + 3, yy + 0)
                        g2.DrawString(suu2, fnt, Brushes.Black, xx + zz + 3 + 19, yy + 0)
                        zz = zz + suu2.Length * 16 + 24
                        hankaku = hankaku + suu2.Length + 1
                        g2.DrawLine(pen1b, xx + zz - suu2.Length * 16, yy + 1, xx + zz, yy + 1)
                    Else
                        If Markanji = "@" Then
                            st = st.Remove(0, 1) & "   "
                            Dim suu As Integer = st.IndexOf("@")
                            Dim suu2 As String = Strings.Left(st, suu)
                            Dim ssu As String = ""
                            For t As Integer = 1 To suu2.Length + 2
                                ssu = ssu & " "
                            Next
                            st = st.Remove(0, suu) & ssu

                            g2.DrawString(suu2, fnt, Brushes.Black, xx + zz + 3, yy + 0)
                            zz = zz + suu2.Length * 16
                            hankaku = hankaku + suu2.Length
                        Else

                            If Markanji = "¢" Then
                                st = st.Remove(0, 1) & "   "
                                Dim suu As Integer = st.IndexOf("¢")
                                Dim suu2 As String = Strings.Left(st, suu)
                                Dim ssu As String = ""
                                For t As Integer = 1 To suu2.Length + 2
                                    ssu = ssu & " "
                                Next
                                st = st.Remove(0, suu) & ssu

                                g2.DrawString(suu2, fnt, Brushes.Black, xx + zz + 3, yy + 0)
                                zz = zz + suu2.Length * 16
                                hankaku = hankaku + suu2.Length
                                ' The arc is the top half of a 10-pixel-high ellipse, from 185 to
                                ' 355 degrees, centred near the middle of the run. It is 24 pixels
                                ' wide for two characters and 40 pixels otherwise.
                                If suu2.Length = 2 Then
                                    g2.DrawArc(pen1b, xx + zz - suu2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                Else
                                    g2.DrawArc(pen1b, xx + zz - suu2.Length * 8 - 17, yy - 2, 40, 10, 185, 170)
                                End If
                            Else
                                If Markanji = "£" Then
                                    st = st.Remove(0, 1) & "   "
                                    Dim suu As Integer = st.IndexOf("£")
                                    Dim suu2 As String = Strings.Left(st, suu)
                                    Dim ssu As String = ""
                                    For t As Integer = 1 To suu2.Length + 2
                                        ssu = ssu & " "
                                    Next
                                    st = st.Remove(0, suu) & ssu

                                    g2.DrawString(suu2, fnti, Brushes.Black, xx + zz + 3, yy + 0)
                                    ' LenB minus Length counts the double-byte characters.
                                    ' Full-width ones advance 32 px and the rest 14 px. hankaku
                                    ' adds the full-width count plus half the rest, rounded by
                                    ' CInt to even. Example "角A": 3 bytes and length 2, so zz
                                    ' grows by 32 + 14 = 46. A group that is all half-width
                                    ' advances 14 px per character.
                                    If suu2.Length = LenB(suu2) Then
                                        zz = zz + suu2.Length * 14
                                        hankaku = hankaku + suu2.Length
                                    Else
                                        zz = zz + (LenB(suu2) - suu2.Length) * 32 + (suu2.Length - (LenB(suu2) - suu2.Length)) * 14
                                        hankaku = CInt(hankaku + (LenB(suu2) - suu2.Length) + (suu2.Length - (LenB(suu2) - suu2.Length)) / 2)
                                    End If
                                Else

                                    If Markanji = "Æ" Then
                                        g2.DrawString("+", fnt, Brushes.Black, xx + zz + 3, yy - 2)
                                        g2.DrawString("-", fnt, Brushes.Black, xx + zz + 3, yy + 8)
                                        zz = zz + 17
                                        hankaku = hankaku + 1
                                    Else
                                        If Markanji = "^" Then
                                            g2.DrawString("2", fntt, Brushes.Black, xx + zz + 3, yy + 0)
                                            zz = zz + 12
                                            hankaku = hankaku + 1
                                        Else
                                            If Markanji = "#" Then
                                                st = st.Remove(0, 1) & " "
                                                Dim suu As Integer = st.IndexOf("/")
                                                Dim suu2 As String = Strings.Left(st, suu)

                                                st = st.Remove(0, suu + 1) & "   　  "
                                                suu = st.IndexOf("#")
                                                Dim sUU3 As String = Strings.Left(st, suu)
                                                st = st.Remove(0, suu) & "    　 " & Space(suu2.Length + sUU3.Length)
                                                If suu2 = "0" Then
                                                    g2.DrawString("0", fnt, Brushes.Black, xx + zz, yy)
                                                    zz = zz + 15
                                                    hankaku = hankaku + 1
                                                Else
                                                    If sUU3 = "1" Then
                                                        g2.DrawString(suu2, fnt, Brushes.Black, xx + zz, yy)
                                                        zz = zz + suu2.Length * 15
                                                        hankaku = hankaku + suu2.ToString.Length
                                                    Else
                                                        If suu2.ToString.Length < sUU3.ToString.Length Then
                                                            Dim jj As Integer = (sUU3.ToString.Length - suu2.ToString.Length) * 7
                                                            ' A numerator that is just x is raised 5 pixels
                                                            ' more.
                                                            If suu2 = "x" Then
                                                                g2.DrawString(suu2.ToString, fnt, Brushes.Black, xx + zz + 5 + jj, yy - 12 - 5)
                                                            Else
                                                                g2.DrawString(suu2.ToString, fnt, Brushes.Black, xx + zz + 5 + jj, yy - 12)
                                                            End If
                                                            g2.DrawString(sUU3.ToString, fnt, Brushes.Black, xx + zz + 5, 23 + yy - 12)
                                                            Dim jj2 As Integer = sUU3.ToString.Length * 13 + 5
                                                            g2.DrawLine(pen1b, xx + zz + 5, 25 + yy - 12, xx + zz + jj2 + 7, 25 + yy - 12)
                                                            zz = zz + jj2 + 7 + 5
                                                            hankaku = hankaku + sUU3.ToString.Length + 1
                                                        Else
                                                            ' When the numerator is at least as long as the
                                                            ' denominator, it is drawn character by character so
                                                            ' that √ and Æ can appear as symbols. After a √,
                                                            ' soukou marks where the overline starts and
                                                            ' nx_revise adds 6 pixels to the bar and the
                                                            ' advance; revise_end shifts the denominator 2
                                                            ' pixels right.
                                                            Dim jj As Integer = (suu2.ToString.Length - sUU3.ToString.Length) * 7
                                                            Dim nx As Integer = xx + zz + 5
                                                            Dim nx_revise As Integer = 0
                                                            Dim soukou As Integer = 0
                                                            Dim jj3 As Integer = 0
                                                            Dim jj2 As Integer = 0
                                                            Dim revise_end As Integer = 0
                                                            For k = 0 To suu2.Length - 1
                                                                If suu2.Substring(k, 1) = "√" Then
                                                                    g2.DrawString("√", fnt, Brushes.Black, nx, yy - 12)
                                                                    soukou = nx + 15 + 5
                                                                    nx = nx + 15 + 2
                                                                    nx_revise = 6
                                                                    revise_end = 2
                                                                Else
                                                                    If suu2.Substring(k, 1) = "Æ" Then
                                                                        g2.DrawString("+", fnt, Brushes.Black, nx, yy - 14)
                                                                        g2.DrawString("-", fnt, Brushes.Black, nx, yy - 4)
                                                                        nx = nx + 14
                                                                    Else
                                                                        g2.DrawString(suu2.Substring(k, 1), fnt, Brushes.Black, nx, yy - 12)
                                                                        nx = nx + 14
                                                                    End If
                                                                End If
                                                                ' Once a √ has been seen, each later + or - sets jj3
                                                                ' to 5 pixels past that sign's left edge. The
                                                                ' overline therefore stops at the last such sign, or
                                                                ' runs to the numerator's end when there is none.
                                                                If nx_revise = 6 Then
                                                                    If suu2.Substring(k, 1) = "+" Or suu2.Substring(k, 1) = "-" Then
                                                                        jj3 = nx + 5 - 14

                                                                    End If
                                                                End If
                                                            Next
                                                            ' Example numerator √3+1, with the first character
                                                            ' at nx0: soukou = nx0 + 20, jj3 = nx0 + 36 and jj2
                                                            ' = nx0 + 64, so the overline covers only the 3.
                                                            If nx_revise = 6 Then
                                                                jj2 = nx + 5
                                                                If jj2 > jj3 And jj3 > 0 Then

                                                                    g2.DrawLine(pen1b, soukou, yy - 11, jj3, yy - 11)
                                                                Else

                                                                    g2.DrawLine(pen1b, soukou, yy - 11, jj2, yy - 11)
                                                                End If
                                                            End If
                                                            ' A denominator of x uses the italic latin font and
                                                            ' is raised 5 pixels.
                                                            If sUU3 = "x" Then
                                                                g2.DrawString(sUU3.ToString, fntcc, Brushes.Black, xx + zz + 5 + jj + revise_end, 23 + yy - 12 - 5)
                                                            Else
                                                                g2.DrawString(sUU3.ToString, fnt, Brushes.Black, xx + zz + 5 + jj + revise_end, 23 + yy - 12)
                                                            End If
                                                            ' The bar length comes from the numerator's
                                                            ' character count, not from the widths drawn above,
                                                            ' so √ counts as one 13-pixel character.
                                                            jj2 = suu2.ToString.Length * 13 + 5
                                                            g2.DrawLine(pen1b, xx + zz + 5, 25 + yy - 12, xx + zz + jj2 + 7 + nx_revise, 25 + yy - 12)
                                                            zz = zz + jj2 + 7 + 5 + nx_revise
                                                            hankaku = hankaku + suu2.ToString.Length + 1
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                g2.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + zz, yy)
                                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then


                                                    zz = zz + 14
                                                    hankaku = hankaku + 1
                                                Else
                                                    ' ° falls into the two-byte branch but advances only
                                                    ' 12 pixels, while still counting two units.
                                                    If Strings.Left(st, 1) = "°" Then
                                                        zz = zz + 12
                                                    Else
                                                        zz = zz + 28
                                                    End If
                                                    hankaku = hankaku + 2
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' The break rule is the same as in gyou2. With the 14-pixel one-byte advance, more
            ' such characters fit before zz passes 27 * su.
            If hankaku >= su * 2 Or zz > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g2.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + zz, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                len12 = zz
                hankaku = 0
                yy = yy + yoko
                zz = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
    Private Sub Form83_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim yy As Integer
        ' This local array hides the 28-element field of the same name, so the rest of the method
        ' reads these copies of Form81's entries 1 to 15. Entry 0 stays Nothing.
        Dim monkotas(15) As String
        For i = 1 To 15
            monkotas(i) = Form81.monkotas(i)
        Next
        ' Both surfaces are cleared to white because new bitmaps start transparent, and img3 is
        ' later drawn onto img.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        g3.FillRectangle(Brushes.White, 0, 0, img3.Width, img3.Height)

        ' Section rows sit 100 pixels apart, at y 20, 120 and 220. Second lines within a section
        ' go 45 pixels lower, and gyou23 adds its own 12 pixels.
        yy = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, yy)
        ' Two items share this row, the left one starting at x 50 and the right one at 500. su =
        ' 30 allows 60 half-width units or 810 pixels before a line breaks.
        gyou23(50, yy, "(1)" + monkotas(1) + "  " + monkotas(2), 30)
        gyou23(500, yy, "(2)" + monkotas(3) + "  " + monkotas(4), 30)
        gyou23(50, yy + 45, "(3)" + monkotas(5), 30)

        yy = 120
        g3.DrawString("２．", fnt, Brushes.Black, 0, yy)
        g3.DrawString("２．", fnt, Brushes.Black, 0, yy)
        ' The values follow the labels ℓ, m and n in the order of entries 8, 7 and 6. su = 40 sets
        ' the break at 80 units or beyond 1080 pixels, which is more than img3's 1000-pixel width.
        gyou23(50, yy, "(1)　直線ℓ " + monkotas(8) + "　　  直線m " + monkotas(7) + "  　　直線n " + monkotas(6), 40)
        gyou23(50, yy + 45, "(2)  座標 " + monkotas(9), 30)
        gyou23(400, yy + 45, "(3)  面積 " + monkotas(10), 30)

        yy = 220
        g3.DrawString("３．", fnt, Brushes.Black, 0, yy)
        ' Three columns start at x 50, 350 and 650, each with su = 15, so an item breaks at 30
        ' units or once the pen passes 405 pixels.
        gyou23(50, yy, "(1) " + monkotas(11), 15)
        gyou23(350, yy, "(2) " + monkotas(12), 15)
        gyou23(650, yy, "(3) " + monkotas(13), 15)

        ' Scaling 1000 by 1600 into 600 by 1200 shrinks x by 0.6 and y by 0.75, so the text is
        ' narrowed. A point at (500, 220) on img3 lands at (300, 165) on img.
        g.DrawImage(img3, 0, 0, 600, 1200)


        ' PictureBox1 is given img itself, and this is also the image the click handler copies to
        ' the clipboard.
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Asks before copying. Passing True to SetDataObject keeps the image on the clipboard after
    ''' the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If ret = DialogResult.Yes Then
            ' クリップボードにコピー
            Dim pic As PictureBox = PictureBox1
            ' Nothing is copied if the picture box has no image.
            If (Not (pic.Image Is Nothing)) Then
                Clipboard.SetDataObject(CType(pic.Image, Object), True)
                MessageBox.Show("クリックボードにコピーしました。")
            End If
            pic = Nothing
        End If
    End Sub
End Class
