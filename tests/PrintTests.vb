Public Class PrintTests
    ''' <summary>
    ''' Prints the report to a preview controller and gives its page and the margins it was drawn in.
    ''' </summary>
    Private Function PrintedPage(ByRef margins As Rectangle) As Bitmap
        Dim doc As Printing.PrintDocument = frmMain.DefInstance.ReportDocument()
        Dim m As Rectangle
        Dim pc As New Printing.PreviewPrintController

        AddHandler doc.PrintPage, Sub(s, e) m = e.MarginBounds
        doc.PrintController = pc
        doc.Print()
        margins = m
        Return pc.GetPreviewPageInfo()(0).Image
    End Function

    Private Function Count(ByVal page As Bitmap, ByVal area As Rectangle, ByVal test As Func(Of Color, Boolean)) As Integer
        Dim n As Integer
        For x As Integer = area.Left To area.Right - 1 Step 2
            For y As Integer = area.Top To area.Bottom - 1 Step 2
                If test(page.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub ReportIsDrawnForPaperInTheChosenOrientationAndContent()
        Dim f As frmMain = MainWindow()
        Dim m As Rectangle
        RemoveAll()
        MakeTest("PRINT").AnalizeMaxMinTest()
        f.optX_FP.Checked = True
        background_color = &HFFFF
        report_type = 0
        apaisado = 1
        PrintedPage(m)
        Assert.True(m.Width > m.Height)
        apaisado = 0
        Dim page As Bitmap = PrintedPage(m)
        Assert.True(m.Height > m.Width)
        Assert.False(imprimiendo)
        ' The screen's yellow background is not printed: the drawing was made for paper.
        Assert.Equal(0, Count(page, m, Function(c) c.R > 200 And c.G > 200 And c.B < 100))
        Dim lowerRight As New Rectangle(m.Left + m.Width \ 2, m.Top + m.Height * 3 \ 4, m.Width \ 2 - 10, m.Height \ 4 - 10)
        Dim dark As Func(Of Color, Boolean) = Function(c) c.GetBrightness() < 0.8
        Assert.True(Count(page, lowerRight, dark) > 20)
        ' The detailed report puts the second graph and the values below a smaller first graph.
        report_type = 1
        page = PrintedPage(m)
        Assert.Equal(0, Count(page, lowerRight, dark))
        Assert.True(Count(page, New Rectangle(m.Left, m.Top + m.Height * 3 \ 4, m.Width \ 3, m.Height \ 4 - 10), dark) > 20)
        background_color = &HFFFFFF
        RemoveAll()
    End Sub
End Class
