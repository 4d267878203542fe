' Keeps a form's drawing surfaces and shared state: a 1300x1935 canvas, six 600x600 per-subproblem
' canvases and six 600x50 strips, plus private working canvases, fonts, pens and a random
' generator. Each bitmap is paired with a Graphics object made from it when the instance is built,
' so drawing through that object changes only its own bitmap. Per-round problem numbers and
' selection methods sit in public arrays, and shared helpers measure Shift_JIS byte length and cut
' characters from either end of a string.
Partial Public Class Form71

    Public canvas As New Bitmap(1300, 1935)  '第Ⅰ問6題の印刷用キャンバス
    ''' <summary>
    ''' gc is bound to canvas at construction, so anything drawn through gc lands directly in
    ''' canvas.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)

    Public kotacan1 As New Bitmap(600, 600)  '小問1のキャンパス
    Public kotacan2 As New Bitmap(600, 600)  '小問2のキャンパス
    Public kotacan3 As New Bitmap(600, 600)  '小問3のキャンパス
    Public kotacan4 As New Bitmap(600, 600)  '小問4のキャンパス
    Public kotacan5 As New Bitmap(600, 600)  '小問5のキャンパス
    Public kotacan6 As New Bitmap(600, 600)  '小問6のキャンパス


    ''' <summary>
    ''' gc1 to gc6 match kotacan1 to kotacan6 by number; these Dim fields are private even though
    ''' the bitmaps are public.
    ''' </summary>
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Dim gc2 As Graphics = Graphics.FromImage(kotacan2)
    Dim gc3 As Graphics = Graphics.FromImage(kotacan3)
    Dim gc4 As Graphics = Graphics.FromImage(kotacan4)
    Dim gc5 As Graphics = Graphics.FromImage(kotacan5)
    Dim gc6 As Graphics = Graphics.FromImage(kotacan6)


    Public g4can1 As New Bitmap(600, 50)  '第4問横式、単位なし用キャンバス
    Public g4can2 As New Bitmap(600, 50)  '第4問横式、単位10なし用キャンバス
    Public g4can3 As New Bitmap(600, 50)  '第4問横式、単位あり用キャンバス
    Public g4can4 As New Bitmap(600, 50)  '第4問横式、単位あり積用キャンバス
    Public g4can5 As New Bitmap(600, 50)  '第4問横式(2)用キャンバス
    Public g4can6 As New Bitmap(600, 50)  '第4問横式(2)用キャンバス

    ''' <summary>
    ''' g4c1 to g4c6 draw onto g4can1 to g4can6 by matching number.
    ''' </summary>
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    Dim g4c2 As Graphics = Graphics.FromImage(g4can2)
    Dim g4c3 As Graphics = Graphics.FromImage(g4can3)
    Dim g4c4 As Graphics = Graphics.FromImage(g4can4)
    Dim g4c5 As Graphics = Graphics.FromImage(g4can5)
    Dim g4c6 As Graphics = Graphics.FromImage(g4can6)


    ''' <summary>
    ''' This strip is separate from g4can1 to g4can6, so drawing through g44 leaves those six
    ''' untouched.
    ''' </summary>
    Private g4can As New Bitmap(600, 50)  '第4問横式用キャンバス
    Private g44 As Graphics = Graphics.FromImage(g4can)


    Private img As New Bitmap(600, 600)  '解答用キャンバス
    Private g As Graphics = Graphics.FromImage(img)

    Private img2 As New Bitmap(600, 600)  'ヒント用キャンバス
    Private g2 As Graphics = Graphics.FromImage(img2)

    Private img3 As New Bitmap(300, 400)  '第2問用キャンバス
    Private g3 As Graphics = Graphics.FromImage(img3)

    Private img4 As New Bitmap(600, 102)  '第4問横式計算用キャンバス
    Private g4 As Graphics = Graphics.FromImage(img4)

    Private pic As New Bitmap(600, 600)
    Private pg As Graphics = Graphics.FromImage(pic)


    Private fntg As New Font("ＭＳ 明朝", 16)   'グラフで使用するフォント大
    Private fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)   'グラフで使用するフォント大
    Private fntge As New Font("Times New Roman", 16, FontStyle.Italic)   'グラフで使用するフォント大
    Private fnts As New Font("ＭＳ Ｐ明朝", 16)   'グラフで使用するフォント小
    Private fnt As New Font("ＭＳ 明朝", 20)   'グラフで使用するフォント
    Private fntc As New Font("Times New Roman", 26)  'グラフで使用するフォント
    Private fntcc As New Font("Times New Roman", 23, FontStyle.Italic)  'グラフで使用するフォント
    Private fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)   'グラフで使用するフォント
    Private fnt1 As New Font("ＭＳ Ｐゴシック", 20)   '長問で使用するフォント
    Private fntt As New Font("ＭＳ Ｐゴシック", 12)   '長問で使用するフォント
    Private fnte As New Font("Times New Roman", 32, FontStyle.Italic)   '長問第3回以降で使用するフォント


    Private pen1b As New Pen(Color.Black, 1)  '目盛り用ペン
    Private pen2b As New Pen(Color.Black, 2)  'グラフ用ペン
    Private pen3b As New Pen(Color.Black, 3)  'グラフ用ペン
    Private pen4b As New Pen(Color.Black, 4)  'グラフ用ペン
    Private hpen As New Pen(Color.Black, 1)
    Private npen As New Pen(Color.Black, 1)
    Private pen1r As New Pen(Color.Red, 1)

    ''' <summary>
    ''' One Random per form instance, so repeated draws continue a single sequence instead of
    ''' reseeding.
    ''' </summary>
    Private rnd As New Random()


    ''' <summary>
    ''' A VB bound of 30 gives 31 slots, indices 0 to 30.
    ''' </summary>
    Public monkota(30) As Integer              '各回問題番号
    Public monkotas(30) As String  '各回問題選択方法

    Public monnum As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Counts bytes, not characters: under Shift_JIS a full-width character takes 2 bytes and ASCII
    ''' takes 1, so "A問" gives 3.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        '文字列を引数にして文字列の長さをバイト数で返す
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Counts UTF-16 characters, not bytes as LenB does; for example, "abc" with 2 gives "bc", and
    ''' a length over 3 returns "abc" whole.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        '文字列の右側からiLength個文字を出す
        If (iLength > stTarget.Length) Then
            Return stTarget
        Else
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function
    ''' <summary>
    ''' For example, "abc" with 2 gives "ab", 0 gives an empty string, and a negative length makes
    ''' Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        '文字列の左側からiLength個文字を出す
        If (iLength > stTarget.Length) Then
            Return stTarget
        Else
            Return stTarget.Substring(0, iLength)
        End If
    End Function



End Class
