''' <summary>
''' CMeTilRearrange: the analysed page flowed into folder images (or a PDF) of another size, as the
''' conversion of the main window does it (StartRelocation, Relocation, EndRelocation).
''' </summary>
Public Class RearrangeTests
    ''' <summary>
    ''' Relocates the drawn page nPages times into 300x400 PNG pages and returns their file names in
    ''' order; rRulerMax is the page count the caller announces to StartRelocation.
    ''' </summary>
    Private Shared Function Relocate(ByVal s As CMeTilSetting, ByVal nPages As Integer, ByVal rRulerMax As Integer, ByVal outDir As String) As String()
        s.出力画像形式 = CMeTilSetting.e画像形式.PNG
        s.出力画像サイズ = New Size(300, 400)
        Dim a As CMeTilAnalyze = EngineTests.Analyze(EngineTests.DrawTatePage(5, 3, 0, False))
        Dim fi As New CImage2Doc.sFileInfo
        fi.OutputMode = CImage2Doc.eOutputMode.File
        fi.width = 300 : fi.height = 400
        Dim r As New CMeTilRearrange(s, New CMeTilOption, fi, New CDocInfo.sDocInfo)
        Assert.True(r.StartRelocation(outDir, False, Nothing, True, rRulerMax))
        For n As Integer = 1 To nPages
            r.Relocation(a, a.GroupList, a.EstSize, "")
        Next
        r.EndRelocation()
        Return Directory.GetFiles(outDir, "*.png").OrderBy(Function(f) f).ToArray
    End Function

    Private Shared Function NewDir() As String
        Dim outDir As String = Path.Combine(Path.GetTempPath(), "metil_rearrange_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(outDir)
        Return outDir
    End Function

    <Fact>
    Public Sub RelocationFlowsThePageIntoSmallerImagesInReadingOrder()
        Dim outDir As String = NewDir()
        Try
            Dim files As String() = Relocate(EngineTests.LoadSetting(), 1, 1, outDir)
            Assert.True(files.Length >= 2, "pages: " & files.Length)
            ' Every character block comes out whole, in reading order: columns right to left, top
            ' to bottom, page after page.
            Dim k As Integer = 0
            For Each f As String In files
                Using bmp As New Bitmap(f)
                    Assert.Equal(New Size(300, 400), bmp.Size)
                    For Each hole As Point In ReadBlocks(bmp)
                        Assert.Equal(EngineTests.HoleOf(k), hole)
                        k += 1
                    Next
                End Using
            Next
            Assert.Equal(124, k)
        Finally
            Directory.Delete(outDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' The page-position ruler (SetRuler): the second of two source pages is half way, so its
    ''' output page carries a bar over the right half of the bottom edge (right-bound book), or a
    ''' wedge at the middle of the top edge; an announced page count of 0 draws nothing.
    ''' </summary>
    <Theory>
    <InlineData(CMeTilSetting.eルーラー種類.下棒, 2, 225, 398, 75, 398)>
    <InlineData(CMeTilSetting.eルーラー種類.上角, 2, 150, 1, 225, 1)>
    <InlineData(CMeTilSetting.eルーラー種類.下棒, 0, -1, -1, 225, 398)>
    Public Sub RulerShowsThePagePosition(ByVal rRuler As CMeTilSetting.eルーラー種類, ByVal rRulerMax As Integer, ByVal inkX As Integer, ByVal inkY As Integer, ByVal blankX As Integer, ByVal blankY As Integer)
        Dim s As CMeTilSetting = EngineTests.LoadSetting()
        s.ルーラー配置 = rRuler
        Dim outDir As String = NewDir()
        Try
            Dim files As String() = Relocate(s, 2, rRulerMax, outDir)
            Using bmp As New Bitmap(files(files.Length - 1))
                If inkX >= 0 Then Assert.True(bmp.GetPixel(inkX, inkY).GetBrightness < 0.5)
                Assert.True(bmp.GetPixel(blankX, blankY).GetBrightness > 0.5)
            End Using
        Finally
            Directory.Delete(outDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' Relocates a text page, a page holding only a mid-grey picture and the text page again into
    ''' 300x400 pages in d: a PDF (book.pdf) after a counting pass, as the main window makes it, or
    ''' else folder images.
    ''' </summary>
    Private Shared Sub RelocateWithPicture(ByVal s As CMeTilSetting, ByVal d As String)
        s.出力画像サイズ = New Size(300, 400)
        Dim text As CMeTilAnalyze = EngineTests.Analyze(EngineTests.DrawTatePage(1, 3, 0, False))
        Dim bmp As Bitmap = EngineTests.DrawTatePage(0, 3, 0, False)
        Using g As Graphics = Graphics.FromImage(bmp), br As New SolidBrush(Color.FromArgb(100, 100, 100))
            g.FillRectangle(br, 40, 100, 200, 260)
        End Using
        Dim pic As CMeTilAnalyze = EngineTests.Analyze(bmp)
        Dim fi As New CImage2Doc.sFileInfo
        Dim bPdf As Boolean = (s.出力画像形式 = CMeTilSetting.e画像形式.PDF)
        fi.OutputMode = If(bPdf, CImage2Doc.eOutputMode.PDF, CImage2Doc.eOutputMode.File)
        fi.BaseFilename = If(bPdf, d & "\book.pdf", d)
        fi.width = 300 : fi.height = 400
        Dim r As New CMeTilRearrange(s, New CMeTilOption, fi, TestFiles.BookInfo())
        For Each bRelocation As Boolean In If(bPdf, {False, True}, {True})
            Assert.True(r.StartRelocation(d, False, Nothing, bRelocation, 0))
            For Each a As CMeTilAnalyze In {text, pic, text}
                r.Relocation(a, a.GroupList, a.EstSize, "")
            Next
            r.EndRelocation()
        Next
    End Sub

    ''' <summary>
    ''' A picture page placed at once (挿絵遅延配置 off) is counted for the PDF as it is drawn: the
    ''' book has the text page, the picture and the next text page.
    ''' </summary>
    <Fact>
    Public Sub PicturePagePlacedAtOnceIsAPageOfThePdf()
        Dim s As CMeTilSetting = EngineTests.LoadSetting()
        s.出力画像形式 = CMeTilSetting.e画像形式.PDF
        s.挿絵遅延配置 = CMeTilSetting.eBool.なし
        TestFiles.InTempDir(
            Sub(d)
                RelocateWithPicture(s, d)
                Dim o As String = "", e As String = ""
                Assert.Equal(0, TestFiles.Run("pdfinfo", """" & Path.Combine(d, "book.pdf") & """", o, e))
                Assert.Matches("Pages:\s+3\n", o)
            End Sub)
    End Sub

    ''' <summary>
    ''' A deferred picture in mixed output (複合) is saved with the picture pages' dither: its mid
    ''' grey at 1 bit with パターンディザ comes out in rows of black and white, where the text pages'
    ''' plain threshold would make it black.
    ''' </summary>
    <Fact>
    Public Sub DeferredPictureTakesThePicturePagesDither()
        Dim s As CMeTilSetting = EngineTests.LoadSetting()
        s.出力画像形式 = CMeTilSetting.e画像形式.複合
        s.挿絵遅延配置 = CMeTilSetting.eBool.あり
        s.挿絵ページ_画像形式 = CMeTilSetting.e画像形式2.PNG
        s.挿絵ページ_色深度 = CMeTilSetting.e色深度.C1bit
        s.挿絵ページ_ディザ = CMeTilSetting.eディザ.パターンディザ
        s.本文ページ_ディザ = CMeTilSetting.eディザ.ディザなし
        TestFiles.InTempDir(
            Sub(d)
                RelocateWithPicture(s, d)
                Dim files As String() = Directory.GetFiles(d).OrderBy(Function(f) f).ToArray
                Assert.Equal(3, files.Length)
                Using bmp As New Bitmap(files(1))
                    Assert.NotEqual(bmp.GetPixel(150, 200).R, bmp.GetPixel(150, 201).R)
                End Using
            End Sub)
    End Sub

    ''' <summary>
    ''' The holes of the 20x20 blocks on a page, columns right to left and top to bottom (ruby and
    ''' the page number are smaller and left out).
    ''' </summary>
    Private Shared Function ReadBlocks(ByVal bmp As Bitmap) As List(Of Point)
        Dim ink(bmp.Width + 1, bmp.Height + 1) As Boolean
        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                ink(x + 1, y + 1) = bmp.GetPixel(x, y).GetBrightness < 0.5
            Next
        Next
        ' A block is 20 pixels wide with solid sides; blocks set one under another without a gap
        ' make one run of a multiple of 20 rows.
        Dim blocks As New List(Of Point)
        For x As Integer = 1 To bmp.Width - 19
            Dim y As Integer = 1
            Do While y <= bmp.Height
                If ink(x, y) And Not ink(x - 1, y) And ink(x + 19, y) And Not ink(x + 20, y) Then
                    Dim y0 As Integer = y
                    Do While ink(x, y) And ink(x + 19, y)
                        y += 1
                    Loop
                    For j As Integer = 0 To (y - y0) \ 20 - 1
                        blocks.Add(New Point(x, y0 + 20 * j))
                    Next
                Else
                    y += 1
                End If
            Loop
        Next
        Dim holes As New List(Of Point)
        For Each b As Point In blocks.OrderByDescending(Function(p) p.X \ 10).ThenBy(Function(p) p.Y)
            For n As Integer = 0 To 15
                Dim h As Point = EngineTests.HoleOf(n)
                If Not ink(b.X + h.X + 1, b.Y + h.Y + 1) Then holes.Add(h)
            Next
        Next
        Return holes
    End Function
End Class
