''' <summary>
''' Prints the score scaled to the page width, broken across pages. BeginPrint copies flagScore,
''' trimmed below the last staff row, into ScoreImage and draws the chord and key label texts into
''' it. Each PrintPage then draws the next slice of that image from PrintedY down, with the title on
''' the first page only. EndPrint disposes the image. PrintDocument1.Pages() runs this same cycle to
''' make the preview bitmaps.
''' </summary>
Public Class frmPrint

    ' The score as one image (staff bitmap with its chord and key labels) and how much of it is printed.
    Private ScoreImage As Bitmap
    ''' <summary>
    ''' First image row not yet printed. 0 means the next page is the first one.
    ''' </summary>
    Private PrintedY As Integer

    Private Sub frmPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        With fMessage
            Text = .StringWord(88)
            btnPrint.Text = .StringWord(88)
            btnPageSetup.Text = .StringWord(99)
            btnClose.Text = .StringWord(654)
        End With
    End Sub

    ' The form is shown again for every print, so the preview is made at each showing.
    Private Sub frmPrint_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Visible Then ShowPreview()
    End Sub

    Private Sub ShowPreview()
        ' Walks backwards because disposing a control removes it from the collection. Each page
        ' bitmap is disposed along with its PictureBox.
        For i As Integer = pnlPreview.Controls.Count - 1 To 0 Step -1
            DirectCast(pnlPreview.Controls(i), PictureBox).Image.Dispose()
            pnlPreview.Controls(i).Dispose()
        Next
        For Each Page As Bitmap In PrintDocument1.Pages()
            Dim Preview As New PictureBox
            With Preview
                .Image = Page
                .SizeMode = PictureBoxSizeMode.Zoom
                ' Shows the page at half size; Zoom keeps its proportions.
                .Size = New Size(Page.Width \ 2, Page.Height \ 2)
                .BorderStyle = BorderStyle.FixedSingle
                .BackColor = Color.White
            End With
            pnlPreview.Controls.Add(Preview)
        Next
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            PrintDocument1.Print()
            ' The form closes only when printing succeeded; an error leaves it open and shows the
            ' message.
            Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageSetup.Click
        ' Pages are made again so the preview follows the new paper size and margins.
        If PageSetupDialog1.ShowDialog() = DialogResult.OK Then ShowPreview()
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Only the staff rows: the image goes on below the last one with nothing on it.
        ScoreImage = flagScore.Clone(New Rectangle(0, 0, flagScore.Width, Math.Min(flagScore.Height, RowTop(GetSteps(flagScore.Height) + 1))), flagScore.PixelFormat)
        ' The labels are separate controls over the score, so their text is drawn into the copy at
        ' the same places. flagScore itself is left untouched.
        Using g As Graphics = Graphics.FromImage(ScoreImage)
            For Each cLabel As Label In colChordLabel
                g.DrawString(cLabel.Text, cLabel.Font, Brushes.Black, New RectangleF(cLabel.Left, cLabel.Top, cLabel.Width, cLabel.Height), StringFormat)
            Next
            For Each KeyLabel As Label In colKeyLabel
                ' Hidden key labels are skipped.
                If KeyLabel.Visible Then g.DrawString(KeyLabel.Text, KeyLabel.Font, Brushes.Black, New RectangleF(KeyLabel.Left, KeyLabel.Top, KeyLabel.Width, KeyLabel.Height), StringFormat)
            Next
        End Using
        ' Resetting here makes the first page draw the title again on every print.
        PrintedY = 0
    End Sub

    '*************************************************************************************************
    '　処理概要　：1ページ印刷する (1ページ目に題名、楽譜は用紙の幅に合わせて次のページへ続ける)
    '*************************************************************************************************
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim PageArea As Rectangle = e.MarginBounds
        Dim PageTop As Integer = PageArea.Top
        If PrintedY = 0 Then
            Using TitleFont As New Font(Font.FontFamily, 16, FontStyle.Bold)
                e.Graphics.DrawString(Score.Title, TitleFont, Brushes.Black, PageArea.Left, PageTop)
                ' Moves the score below the title, with 20 units of space between them.
                PageTop += CInt(TitleFont.GetHeight(e.Graphics)) + 20
            End Using
        End If
        ' Only shrinks, never enlarges. For example, a 1200-pixel image on a 627-wide margin area
        ' gives 0.5225.
        Dim Ratio As Single = Math.Min(1.0F, CSng(PageArea.Width / ScoreImage.Width))
        ' This is how many image rows the rest of the page holds, at least 1 so each page moves
        ' on. For example, (1069 - 100) / 0.5225 gives about 1854 rows.
        Dim Bottom As Integer = Math.Min(ScoreImage.Height, PrintedY + Math.Max(1, CInt(Math.Floor((PageArea.Bottom - PageTop) / Ratio))))
        ' A page that cannot take the rest ends where a staff row begins, if one begins on it.
        If Bottom < ScoreImage.Height Then
            ' The lower limit keeps at least two rows on the page. If no row boundary is found,
            ' Bottom stays where the page is full.
            For y As Integer = Bottom To PrintedY + 2 Step -1
                If GetSteps(y) <> GetSteps(y - 1) Then
                    Bottom = y
                    Exit For
                End If
            Next
        End If
        e.Graphics.DrawImage(ScoreImage, New RectangleF(PageArea.Left, PageTop, ScoreImage.Width * Ratio, (Bottom - PrintedY) * Ratio), _
                             New RectangleF(0, PrintedY, ScoreImage.Width, Bottom - PrintedY), GraphicsUnit.Pixel)
        PrintedY = Bottom
        ' While rows remain, PrintPage is called again for the next page.
        e.HasMorePages = PrintedY < ScoreImage.Height
    End Sub

    Private Sub PrintDocument1_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint
        ' BeginPrint makes a new copy for each print, so each copy is disposed here.
        ScoreImage.Dispose()
    End Sub

End Class
