''' <summary>
''' CMeTilRearrange: the analysed page flowed into folder images of another size, as the
''' conversion of the main window does it (StartRelocation, Relocation, EndRelocation).
''' </summary>
Public Class RearrangeTests
    <Fact>
    Public Sub RelocationFlowsThePageIntoSmallerImagesInReadingOrder()
        Dim s As CMeTilSetting = EngineTests.LoadSetting()
        s.出力画像形式 = CMeTilSetting.e画像形式.PNG
        s.出力画像サイズ = New Size(300, 400)
        Dim a As CMeTilAnalyze = EngineTests.Analyze(EngineTests.DrawTatePage(5, 3, 0, False))
        Dim outDir As String = Path.Combine(Path.GetTempPath(), "metil_rearrange_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(outDir)
        Try
            Dim fi As New CImage2Doc.sFileInfo
            fi.OutputMode = CImage2Doc.eOutputMode.File
            fi.width = 300 : fi.height = 400
            Dim r As New CMeTilRearrange(s, New CMeTilOption, fi, New CDocInfo.sDocInfo)
            Assert.True(r.StartRelocation(outDir, False, Nothing, True, 1))
            r.Relocation(a, a.GroupList, a.EstSize, "")
            r.EndRelocation()
            Dim files As String() = Directory.GetFiles(outDir, "*.png").OrderBy(Function(f) f).ToArray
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
