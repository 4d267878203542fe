''' <summary>
''' Prints and copies the assembled worksheet shown in PictureBox1. Button1 asks for a printer, then
''' for page settings, and prints only if both dialogs are confirmed; pd_PrintPage then draws the
''' image on a single page.
''' </summary>
Public Class Form92
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim printDoc As New System.Drawing.Printing.PrintDocument()

        AddHandler printDoc.PrintPage, AddressOf pd_PrintPage

        '印刷ダイアログを構築
        Dim prtDlg As New System.Windows.Forms.PrintDialog()
        prtDlg.Document = printDoc

        Dim prtSetupDlg As New PageSetupDialog()
        prtSetupDlg.Document = printDoc
        ' Margins are in hundredths of an inch, so each starts at 1.5 inches before the setup
        ' dialog opens.
        prtSetupDlg.PageSettings.Margins.Top = 150
        prtSetupDlg.PageSettings.Margins.Bottom = 150
        prtSetupDlg.PageSettings.Margins.Right = 150
        prtSetupDlg.PageSettings.Margins.Left = 150

        '印刷ダイアログを表示
        If prtDlg.ShowDialog() = DialogResult.OK Then
            If prtSetupDlg.ShowDialog() = DialogResult.OK Then
                printDoc.Print()
            End If
        End If
        ' The dialogs and document are disposed whether or not printing took place.
        prtSetupDlg.Dispose()
        prtDlg.Dispose()
        printDoc.Dispose()
    End Sub
    Private Sub pd_PrintPage(ByVal sender As Object, _
    ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim marginBounds As Rectangle = e.MarginBounds

        ' The image is stretched to the margin rectangle, so its proportions follow the page
        ' rather than the picture.
        e.Graphics.DrawImage(PictureBox1.Image, marginBounds)

        '継続の有無を指定する
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Offers to copy the assembled sheet, as Form91 does for its own picture.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick

        Dim ret As DialogResult =
        MessageBox.Show("クリックボードにコピーしますか？",
                        "",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Information)

        If ret = DialogResult.Yes Then
            With PictureBox1
                If Not (.Image Is Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With

        End If
    End Sub

End Class
