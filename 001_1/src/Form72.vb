' Shows the sheet image that Form71 puts into PictureBox1 and prints it on a single page. The
' print button shows the print dialog first and then page setup, and it prints only if both are
' confirmed. pd_PrintPage stretches the image to fill the page's margin rectangle. Clicking the
' picture copies it to the clipboard after a confirmation.
Imports System.Drawing.Printing
Public Class Form72

    '印刷ボタン
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'PrintDocumentオブジェクトを作成し、PrintPageイベントハンドラの追加を行う
        Dim pd As New PrintDocument()
        ' The handler is attached before Print so that pd_PrintPage is raised for each page.
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        '印刷ダイアログの作成
        Dim pdlg As New PrintDialog()
        pdlg.Document = pd

        '用紙設定ダイアログの作成
        '用紙設定ダイアログにPrintDocumentオブジェクトを割り当てておく
        Dim psdlg As New PageSetupDialog()
        psdlg.Document = pd

        '初期値を設定しなければ、ユーザーが設定した前回の設定が表示される
        psdlg.PageSettings.Margins.Top = 150
        psdlg.PageSettings.Margins.Bottom = 150
        psdlg.PageSettings.Margins.Right = 150
        psdlg.PageSettings.Margins.Left = 150

        '印刷ダイアログを表示する
        If pdlg.ShowDialog() = DialogResult.OK Then
            '用紙設定ダイアログを表示する
            If psdlg.ShowDialog() = DialogResult.OK Then
                '印刷する
                pd.Print()
            End If
        End If

        ' The dialogs and the document are disposed whether or not printing happened.
        psdlg.Dispose()
        pdlg.Dispose()
        pd.Dispose()

    End Sub

    '実際に印刷されるとき発生する
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '印刷する領域を指定
        Dim rect As Rectangle = e.MarginBounds

        '画像を印刷領域の大きさにあうように調節する
        e.Graphics.DrawImage(Me.PictureBox1.Image, rect)

        ' Setting HasMorePages to False limits the output to this one page.
        e.HasMorePages = False
    End Sub

    '画像をクリックボードにコピーできるように
    Private Sub PictureBox1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        '「Yes」が選択された時の処理
        Dim result As Windows.Forms.DialogResult = Windows.Forms.MessageBox.Show("クリックボードにコピーしますか？",
                                        "",
                                        Windows.Forms.MessageBoxButtons.YesNo,
                                        Windows.Forms.MessageBoxIcon.Information)
        ' Passing True keeps the copied image available after the application exits.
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

End Class
