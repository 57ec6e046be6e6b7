' Stand-in for the printer (there is no printer on these machines, and without one the
' framework's own Print and print preview refuse to run). A PrintDocument whose pages are
' drawn into bitmaps: Pages gives them (frmPrint's preview shows them) and Print writes each page
' as a PNG file to the folder named by the environment variable DTH_PRINT_FOLDER
' (default: <temp folder>/DeskTopHarmonyPrint). One pixel is 1/100 inch, the page unit of printing.
Public Class PagePrinter
    Inherits System.Drawing.Printing.PrintDocument

    Public Shadows Sub Print()
        Dim Folder As String = Environment.GetEnvironmentVariable("DTH_PRINT_FOLDER")
        If String.IsNullOrEmpty(Folder) Then Folder = IO.Path.Combine(IO.Path.GetTempPath(), "DeskTopHarmonyPrint")
        IO.Directory.CreateDirectory(Folder)
        Dim Stamp As String = DateTime.Now.ToString("yyyyMMdd_HHmmss_fff")
        Dim PageNumber As Integer = 0
        For Each Page As Bitmap In Pages()
            PageNumber += 1
            Page.Save(IO.Path.Combine(Folder, "page_" & Stamp & "_" & CStr(PageNumber) & ".png"), Imaging.ImageFormat.Png)
            Page.Dispose()
        Next
    End Sub

    Public Function Pages() As List(Of Bitmap)
        ' The page settings can be read only when a printer exists; otherwise A4 portrait with
        ' one-inch margins.
        Dim PageSize As New Size(827, 1169)
        Dim PageMargins As New System.Drawing.Printing.Margins(100, 100, 100, 100)
        Dim Settings As System.Drawing.Printing.PageSettings = DefaultPageSettings
        Try
            PageSize = New Size(Settings.PaperSize.Width, Settings.PaperSize.Height)
            If Settings.Landscape Then PageSize = New Size(PageSize.Height, PageSize.Width)
            PageMargins = Settings.Margins
        Catch ex As System.Drawing.Printing.InvalidPrinterException
        End Try
        Dim PageBounds As New Rectangle(0, 0, PageSize.Width, PageSize.Height)
        Dim MarginBounds As New Rectangle(PageMargins.Left, PageMargins.Top, _
            PageSize.Width - PageMargins.Left - PageMargins.Right, PageSize.Height - PageMargins.Top - PageMargins.Bottom)

        Dim Result As New List(Of Bitmap)
        OnBeginPrint(New System.Drawing.Printing.PrintEventArgs())
        Dim e As System.Drawing.Printing.PrintPageEventArgs
        Do
            Dim Page As New Bitmap(PageSize.Width, PageSize.Height)
            Using g As Graphics = Graphics.FromImage(Page)
                g.Clear(Color.White)
                e = New System.Drawing.Printing.PrintPageEventArgs(g, MarginBounds, PageBounds, Settings)
                OnPrintPage(e)
            End Using
            Result.Add(Page)
        Loop While e.HasMorePages And Not e.Cancel
        OnEndPrint(New System.Drawing.Printing.PrintEventArgs())
        Return Result
    End Function
End Class
