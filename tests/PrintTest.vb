Imports System.Drawing.Printing

Public Class PrintTest
    ''' <summary>印刷 on a report form opens the print preview, whose document draws the grid's pages.</summary>
    <Fact> Public Sub PrintButtonPreviewsTheGridAsPages()
        Reset()
        WriteReport("KI20250301" & Kigyo & "-d05.csv", "32,2025,03,01,101,山田,需給部,03-0000-0000,2025,03,02,37A",
                    "37,2025,03,01,101001,20000,50000,1000,2000,3000,4000,5000,600,700,16300,800,900,100,200,300,400,87000")
        StartProgram()
        Dim pages As PreviewPageInfo() = Nothing
        Dim title As String = Nothing
        ' Polls every 200 ms on the UI message loop, so it can act on the preview dialog once the
        ' click below has shown it.
        Dim watcher As New Timer With {.Interval = 200}
        AddHandler watcher.Tick, Sub()
                                     Dim dlg = Application.OpenForms.OfType(Of PrintPreviewDialog).FirstOrDefault()
                                     If dlg Is Nothing OrElse Not dlg.Visible Then Exit Sub
                                     ' Stopped first so that a later tick cannot print the
                                     ' document a second time.
                                     watcher.Stop()
                                     Dim controller As New PreviewPrintController()
                                     ' Swapping in a PreviewPrintController makes Print render
                                     ' each page to an image, which GetPreviewPageInfo then
                                     ' returns.
                                     dlg.Document.PrintController = controller
                                     dlg.Document.Print()
                                     pages = controller.GetPreviewPageInfo()
                                     title = dlg.Document.DocumentName
                                     ' Closed once its pages and title are captured; the checks
                                     ' below read only those captured values.
                                     dlg.Close()
                                 End Sub
        Ui(Sub()
               OpenCsv("37", "2025/03/01", "KI20250301" & Kigyo & "-d05.csv")
               Dim frm = Application.OpenForms.OfType(Of frmJisseki).Single()
               watcher.Start()
               frm.Command2.PerformClick()
           End Sub)
        Assert.Empty(Messages)
        Assert.NotNull(pages)
        Assert.NotEmpty(pages)
        Assert.Contains("製油所等原油処理", title)
        Dim page = CType(pages(0).Image, Drawing.Image)
        Dim bmp As New Drawing.Bitmap(page)
        ' Samples every fourth pixel each way, so an 800×1000 page gives 200×250 points; any point
        ' with brightness below 0.5 counts as ink, so a blank page fails.
        Dim inked = Enumerable.Range(0, bmp.Width \ 4).Any(Function(x) Enumerable.Range(0, bmp.Height \ 4).Any(Function(y) bmp.GetPixel(x * 4, y * 4).GetBrightness() < 0.5))
        Assert.True(inked)
    End Sub
End Class
