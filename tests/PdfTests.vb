''' <summary>
''' CPDF as CImage2Doc drives it: SetPageInfo per page, StartPDF, Image2Doc per page, EndPDF.
''' </summary>
Public Class PdfTests
    ''' <summary>
    ''' 16 x 8 grey ramp: pixel (x, y) has the level x * 15 + y.
    ''' </summary>
    Private Shared Function Ramp() As Bitmap
        Dim b As New Bitmap(16, 8, Imaging.PixelFormat.Format24bppRgb)
        For y As Integer = 0 To 7
            For x As Integer = 0 To 15
                b.SetPixel(x, y, Color.FromArgb(x * 15 + y, x * 15 + y, x * 15 + y))
            Next
        Next
        Return b
    End Function

    ''' <summary>
    ''' Where the data of the first stream after the given filter name starts.
    ''' </summary>
    Private Shared Function StreamStart(ByVal bytes() As Byte, ByVal filter As String) As Integer
        Dim raw As String = System.Text.Encoding.GetEncoding(28591).GetString(bytes)
        Return raw.IndexOf("stream" & vbCrLf, raw.IndexOf(filter)) + 8
    End Function

    Private Shared Function FlatePixels(ByVal bytes() As Byte) As Byte()
        Return TestFiles.Inflate(bytes, StreamStart(bytes, "/FlateDecode"))
    End Function

    <Fact>
    Public Sub TwoPagePdfWithJapaneseTitleAndBookmarkIsReadByPoppler()
        TestFiles.InTempDir(
            Sub(d)
                Dim fn As String = Path.Combine(d, "book.pdf")
                Dim pdf As New CPDF
                pdf.SetPageInfo("第一章", 16, 8)
                pdf.SetPageInfo("", 16, 8)
                Assert.True(pdf.StartPDF(TestFiles.BookInfo(), True, fn))
                pdf.Image2Doc(Ramp(), CImageConv.eMime.PNG, 80, 8, CImageConv.eディザ.ディザなし, 3)
                pdf.Image2Doc(Ramp(), CImageConv.eMime.JPEG, 90, 24, CImageConv.eディザ.ディザなし, 3)
                pdf.EndPDF()

                Dim o As String = "", e As String = ""
                Assert.Equal(0, TestFiles.Run("pdfinfo", """" & fn & """", o, e))
                Assert.Equal("", e)
                Assert.Matches("Pages:\s+2\n", o)
                Assert.Matches("Page size:\s+16 x 8 pts", o)
                Assert.Matches("Title:\s+吾輩は猫である\n", o)
                Assert.Matches("Author:\s+夏目漱石\n", o)
                ' The outline of the incremental update: one item, for page 1.
                Assert.Equal(0, TestFiles.Run("pdftohtml", "-xml -i -stdout """ & fn & """", o, e))
                Assert.Matches("<outline>\s*<item page=""1"">第一章</item>\s*</outline>", o)
                ' Both pages render.
                Assert.Equal(0, TestFiles.Run("pdftoppm", "-r 72 -gray """ & fn & """ """ & Path.Combine(d, "p") & """", o, e))
                Assert.Equal("", e)
                Assert.Equal(2, Directory.GetFiles(d, "p-*.pgm").Length)

                ' Page 1 is a Flate stream holding the page's grey levels row by row; page 2 is JPEG.
                Dim bytes() As Byte = File.ReadAllBytes(fn)
                Assert.Equal(Enumerable.Range(0, 8).SelectMany(Function(y) Enumerable.Range(0, 16).Select(Function(x) CByte(x * 15 + y))).ToArray, FlatePixels(bytes))
                Dim dct As Integer = StreamStart(bytes, "/DCTDecode")
                Assert.Equal({&HFF, &HD8}, {bytes(dct), bytes(dct + 1)})
            End Sub)
    End Sub

    ''' <summary>
    ''' A colour page 15 pixels wide (rows of 45 bytes, padded to 48 in the bitmap): 24 bits give
    ''' R, G, B per pixel, 8 bits the grey channel asked for (2 = red).
    ''' </summary>
    <Theory>
    <InlineData(24, 3)>
    <InlineData(8, 2)>
    Public Sub FlateStreamHoldsThePagePixels(ByVal depth As Integer, ByVal grayMode As Integer)
        TestFiles.InTempDir(
            Sub(d)
                Dim fn As String = Path.Combine(d, "colour.pdf")
                Dim b As New Bitmap(15, 4, Imaging.PixelFormat.Format24bppRgb)
                For y As Integer = 0 To 3
                    For x As Integer = 0 To 14
                        b.SetPixel(x, y, Color.FromArgb(x * 15, y * 60, 200))
                    Next
                Next
                Dim pdf As New CPDF
                pdf.SetPageInfo("", 15, 4)
                Assert.True(pdf.StartPDF(TestFiles.BookInfo(), False, fn))
                pdf.Image2Doc(b, CImageConv.eMime.PNG, 80, depth, CImageConv.eディザ.ディザなし, grayMode)
                pdf.EndPDF()
                Dim expected = Enumerable.Range(0, 4).SelectMany(Function(y) Enumerable.Range(0, 15).SelectMany( _
                                   Function(x) If(depth = 24, {CByte(x * 15), CByte(y * 60), CByte(200)}, {CByte(x * 15)})))
                Assert.Equal(expected.ToArray, FlatePixels(File.ReadAllBytes(fn)))
            End Sub)
    End Sub

    ''' <summary>
    ''' A page memo with a comma and a Japanese title: the first cross-reference table lists each
    ''' object once (as many entries as the trailer's /Size, each at its "n 0 obj"), the page keeps
    ''' its size, the bookmark its whole memo, and the title is written as PDF text (FEFF, then
    ''' UTF-16 big-endian).
    ''' </summary>
    <Fact>
    Public Sub CommaMemoAndJapaneseTitleMakeAWellFormedPdf()
        TestFiles.InTempDir(
            Sub(d)
                Dim fn As String = Path.Combine(d, "memo.pdf")
                Dim pdf As New CPDF
                pdf.SetPageInfo("第一章,猫", 16, 8)
                Assert.True(pdf.StartPDF(TestFiles.BookInfo(), False, fn))
                pdf.Image2Doc(Ramp(), CImageConv.eMime.PNG, 80, 8, CImageConv.eディザ.ディザなし, 3)
                pdf.EndPDF()

                Dim raw As String = System.Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(fn))
                Dim x As Integer = raw.IndexOf("xref" & vbCrLf)
                Dim lines() As String = raw.Substring(x).Split({vbCrLf}, StringSplitOptions.None)
                Dim n As Integer = CInt(lines(1).Split(" "c)(1))
                Assert.Contains("/Size " & n & vbCrLf, raw.Substring(raw.IndexOf("trailer", x), 30))
                For k As Integer = 1 To n - 1
                    Assert.StartsWith(k & " 0 obj", raw.Substring(CInt(lines(k + 2).Substring(0, 10))))
                Next

                Dim o As String = "", e As String = ""
                Assert.Equal(0, TestFiles.Run("pdfinfo", """" & fn & """", o, e))
                Assert.Matches("Page size:\s+16 x 8 pts", o)
                Assert.Equal(0, TestFiles.Run("pdftohtml", "-xml -i -stdout """ & fn & """", o, e))
                Assert.Contains("<item page=""1"">第一章,猫</item>", o)
                Dim hex As String = String.Concat(System.Text.Encoding.BigEndianUnicode.GetBytes("吾輩は猫である").Select(Function(b) b.ToString("X2")))
                Assert.Contains("/Title <FEFF" & hex & ">", raw)
            End Sub)
    End Sub
End Class
