' Prints the worksheet shown in PictureBox1 on one page, scaled into the margins, and offers to
' copy the worksheet to the clipboard when the picture is clicked.
Imports System.Drawing.Printing
Public Class Form82
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '印刷
        Dim pd As New PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        Dim pDialog As PrintDialog = New PrintDialog 'ダイアログオブジェクトを取得
        pDialog.Document = pd

        Dim pdS = New PageSetupDialog()
        pdS.Document = pd
        ' Margins are in hundredths of an inch; they are set on the settings the page setup dialog
        ' shares with pd, so they are its starting values.
        pdS.PageSettings.Margins.Top = 150
        pdS.PageSettings.Margins.Bottom = 150
        pdS.PageSettings.Margins.Right = 150
        pdS.PageSettings.Margins.Left = 150
        ' Printing happens only if the print dialog and then the page setup dialog both return OK.
        If pDialog.ShowDialog() = DialogResult.OK Then
            If pdS.ShowDialog = DialogResult.OK Then
                pd.Print()
            End If
        End If
        pdS.Dispose()
        pDialog.Dispose()
        pd.Dispose()

    End Sub
    Private Sub pd_PrintPage(ByVal sender As Object, _
            ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The image is stretched to the margin rectangle, so its aspect ratio follows the page,
        ' and exactly one page is printed.
        Dim rect As Rectangle = e.MarginBounds

        '図の描画
        e.Graphics.DrawImage(PictureBox1.Image, rect)

        '印刷するページがまだある場合はTrueを指定
        e.HasMorePages = False
    End Sub

    Private Sub PictureBox1_MouseClick(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult

        'その結果によって処理を選択
        result = MessageBox.Show("クリックボードにコピーしますか？", "", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
        'OKが押されたとき
        If result = DialogResult.Yes Then
            '- - - OKボタンが押されたときの処理 - - -
            Dim pic As PictureBox
            pic = PictureBox1
            ' クリップボードにコピーする
            If (pic.Image IsNot Nothing) Then
                ' True keeps the image on the clipboard after the program exits.
                Clipboard.SetDataObject(pic.Image, True)
                MessageBox.Show("クリックボードにコピーしました。")
            End If
            pic = Nothing
        End If

    End Sub
End Class
