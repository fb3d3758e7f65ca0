''' <summary>
''' CMeTilAnalyze.Analyze on page images drawn here, with the settings of the default.xml that ships
''' beside the program: groups, vertical lines, characters, ruby, page number, tilt, horizontal text.
''' </summary>
Public Class EngineTests
    ''' <summary>The settings as the program loads them at start (CodeBase: xunit runs a shadow copy).</summary>
    Friend Shared Function LoadSetting() As CMeTilSetting
        Dim s As CMeTilSetting
        ' LoadXml opens the file for writing as well, so test classes running side by side take turns.
        SyncLock GetType(EngineTests)
            s = CMeTilSetting.LoadXml(Path.Combine(Path.GetDirectoryName(New Uri(GetType(EngineTests).Assembly.CodeBase).LocalPath), "default.xml"))
        End SyncLock
        Assert.NotNull(s)
        Return s
    End Function

    ''' <summary>
    ''' A 600x800 page of vertical text: nCols columns right to left (x = 520 - 36 * column), each of
    ''' 25 characters drawn as 20x20 blocks at a pitch of 24 from y = 40; the first column starts
    ''' with one blank (a paragraph head). Each block has a 4x4 hole that tells its place in reading
    ''' order (HoleOf). Characters 3 and 4 of the second column carry two 10x10
    ''' ruby glyphs each, rubiGap pixels right of the column. A two-digit page number sits at the
    ''' bottom right, its second digit of three thin strokes (fewer dots a column than
    ''' 分布_グループ領域横しきい値). The text is rotated by angle degrees about the page centre; bPicture adds a
    ''' 200x260 picture on the left.
    ''' </summary>
    Friend Shared Function DrawTatePage(ByVal nCols As Integer, ByVal rubiGap As Integer, ByVal angle As Single, ByVal bPicture As Boolean) As Bitmap
        Dim bmp As New Bitmap(600, 800, Imaging.PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.TranslateTransform(300, 400) : g.RotateTransform(angle) : g.TranslateTransform(-300, -400)
            Dim k As Integer = 0
            For c As Integer = 0 To nCols - 1
                Dim x As Integer = 520 - 36 * c
                For i As Integer = If(c = 0, 1, 0) To 24
                    g.FillRectangle(Brushes.Black, x, 40 + 24 * i, 20, 20)
                    g.FillRectangle(Brushes.White, x + HoleOf(k).X, 40 + 24 * i + HoleOf(k).Y, 4, 4)
                    k += 1
                Next
                If c = 1 Then
                    For i As Integer = 3 To 4
                        g.FillRectangle(Brushes.Black, x + 20 + rubiGap, 40 + 24 * i + 1, 10, 10)
                        g.FillRectangle(Brushes.Black, x + 20 + rubiGap, 40 + 24 * i + 13, 10, 10)
                    Next
                End If
            Next
            g.ResetTransform()
            g.FillRectangle(Brushes.Black, 540, 745, 8, 12)
            For y As Integer = 745 To 755 Step 5
                g.FillRectangle(Brushes.Black, 552, y, 8, 1)
            Next
            If bPicture Then g.FillRectangle(Brushes.Black, 40, 100, 200, 260)
        End Using
        Return bmp
    End Function

    ''' <summary>The hole of the k-th character: one of 16 places inside its block.</summary>
    Friend Shared Function HoleOf(ByVal k As Integer) As Point
        Return New Point((k Mod 4) * 4 + 2, ((k \ 4) Mod 4) * 4 + 2)
    End Function

    ''' <summary>
    ''' Ten rows of 22 characters (20x20 blocks at a pitch of 24), each row shifted a little, so the
    ''' columns of the page never show a gap.
    ''' </summary>
    Private Shared Function DrawYokoPage() As Bitmap
        Dim bmp As New Bitmap(600, 800, Imaging.PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            For r As Integer = 0 To 9
                For i As Integer = 0 To 21
                    g.FillRectangle(Brushes.Black, 30 + (r * 7) Mod 24 + 24 * i, 60 + 36 * r, 20, 20)
                Next
            Next
        End Using
        Return bmp
    End Function

    Friend Shared Function Analyze(ByVal bmp As Bitmap, Optional ByVal s As CMeTilSetting = Nothing) As CMeTilAnalyze
        Dim a As New CMeTilAnalyze(If(s, LoadSetting()), New CMeTilOption)
        Assert.True(a.Analyze(bmp))
        bmp.Dispose()
        Return a
    End Function

    Private Shared Function GetGroups(ByVal a As CMeTilAnalyze, ByVal rStatus As CGroup.eGroupStatus) As List(Of CGroup)
        Return a.GroupList.Cast(Of CGroup).Where(Function(g) g.GroupStatus = rStatus).ToList
    End Function

    <Fact>
    Public Sub AnalyzeFindsLinesCharactersRubyAndPageNumber()
        Dim a As CMeTilAnalyze = Analyze(DrawTatePage(5, 3, 0, False))
        Assert.False(a.isYokogaki)
        Assert.Equal(New Size(20, 24), a.EstSize)
        Dim text As CGroup = Assert.Single(GetGroups(a, CGroup.eGroupStatus.Text))
        Assert.False(text.bYokogaki)
        ' The ruby column is a line of its own, not a line of text.
        Assert.Equal(1, text.PreTategaki.Cast(Of CPreTate).Count(Function(p) p.IsRubi))
        Assert.Equal(5, text.CompTategaki.Count)
        For c As Integer = 0 To 4
            Dim line As CCompTate = CType(text.CompTategaki(c), CCompTate)
            Assert.Equal(520 - 36 * c, line.Rect.X)
            Assert.True(line.IsVisible)
            Dim mojis As List(Of CCompMoji) = line.MojiList.Cast(Of CCompMoji).ToList
            Assert.Equal(25, mojis.Count)
            ' Characters go top to bottom, one cell round each drawn block.
            For i As Integer = If(c = 0, 1, 0) To 24
                Assert.True(mojis(i).Rect.Contains(New Rectangle(520 - 36 * c, 40 + 24 * i, 20, 20)), "line " & c & " character " & i)
                ' 分布_字間微調整: two characters part in the middle of the 4-pixel gap between them.
                If i > If(c = 0, 1, 0) Then Assert.Equal(40 + 24 * i - 2, mojis(i).Rect.Top)
                Assert.False(mojis(i).IsNull)
                Assert.True(mojis(i).IsVisble)
            Next
            Assert.True(mojis(24).IsLast)
            ' Only the first line starts with a blank: a paragraph head.
            Assert.Equal(c = 0, mojis(0).IsNull)
            Assert.Equal(c = 0, line.IsHead)
            ' Ruby sits on characters 3 and 4 of the second line, two glyphs each.
            For i As Integer = 0 To 24
                Assert.Equal(If(c = 1 And (i = 3 Or i = 4), 2, 0), mojis(i).RubiList.Count)
            Next
        Next
        Dim nombre As CGroup = Assert.Single(GetGroups(a, CGroup.eGroupStatus.Nombre))
        Assert.True(nombre.Rect.Contains(New Rectangle(540, 745, 20, 12)))
    End Sub

    ''' <summary>
    ''' iNonome layout (CiNonome.Analyze2Page): the analysed page's characters go cell by cell into
    ''' columns of 200x300 pages, right to left, and a page is rendered from the source file; a
    ''' line's added break (IsAddCr) and a source that cannot be read.
    ''' </summary>
    <Fact>
    Public Sub NonomeLaysTheCharactersOntoPages()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "metil_nonome_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Try
            Dim bmp As Bitmap = DrawTatePage(5, 3, 0, False)
            bmp.Save(Path.Combine(dir, "page.png"), Imaging.ImageFormat.Png)
            Dim a As CMeTilAnalyze = Analyze(bmp)
            Dim nonome As New CiNonome(a.Setting, New CMeTilOption, New CDocInfo.sDocInfo, 200, 300)
            Dim fi As New CiNonome.sFileInfo
            fi.ArcMode = Arc.eArcMode.File : fi.Path = dir : fi.Filename = "page.png"
            nonome.Analyze2Page(a, a.GroupList, a.EstSize, fi)
            ' 6 columns of 11 cells fill the first page; the other 59 cells go on the second, and the
            ' page foot of the source opens an empty third page for the next source.
            Assert.Equal("66,59,0", String.Join(",", nonome.Pages.Cast(Of CiNonome.CPageInfo).Select(Function(p) p.Elaments.Count)))
            Dim first As CiNonome.CPageInfo = CType(nonome.Pages(0), CiNonome.CPageInfo)
            Dim cell As CiNonome.CPageInfo.sElament = CType(first.Elaments(1), CiNonome.CPageInfo.sElament)
            Assert.Equal(New Rectangle(170, 34, 20, 24), cell.descRect)
            Using img As Bitmap = first.GetPageImage()
                ' The first character (below the blank head cell) is drawn in its cell, hole and all.
                Assert.True(img.GetPixel(171, 40).GetBrightness < 0.5)
                Assert.True(img.GetPixel(170 + HoleOf(0).X + 1, 38 + HoleOf(0).Y + 1).GetBrightness > 0.5)
                Assert.True(img.GetPixel(175, 20).GetBrightness > 0.5)
            End Using

            ' A line marked IsAddCr is followed by an empty column: the first page holds 11 cells
            ' fewer than 58. A second source whose file is missing lays out the same cells, which
            ' are left blank on its pages.
            CType(a.GroupList.Cast(Of CGroup).First(Function(g) g.GroupStatus = CGroup.eGroupStatus.Text).CompTategaki(0), CCompTate).IsAddCr = True
            nonome = New CiNonome(a.Setting, New CMeTilOption, New CDocInfo.sDocInfo, 200, 300)
            nonome.Analyze2Page(a, a.GroupList, a.EstSize, fi)
            fi.Filename = "missing.png"
            nonome.Analyze2Page(a, a.GroupList, a.EstSize, fi)
            Assert.Equal("47,66,12,47,66,12,0", String.Join(",", nonome.Pages.Cast(Of CiNonome.CPageInfo).Select(Function(p) p.Elaments.Count)))
            Using img As Bitmap = CType(nonome.Pages(nonome.Pages.Count - 2), CiNonome.CPageInfo).GetPageImage()
                Assert.True(img.GetPixel(171, 40).GetBrightness > 0.5)
            End Using
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>
    ''' The rules the analysis rests on: a page tilted 1.5 degrees is measured and straightened, so
    ''' its lines come out as narrow as the characters; a page whose columns show no gap is grouped
    ''' as horizontal text; ruby touching its column is split off the widened line and still lands
    ''' on its characters; with 暫定_成立前文字分類 the character-sized ink runs are fixed in advance
    ''' and the cells are cut from them; a wide block without line gaps stays a picture.
    ''' </summary>
    <Theory>
    <InlineData("tilt")>
    <InlineData("yoko")>
    <InlineData("rubysplit")>
    <InlineData("classified")>
    <InlineData("picture")>
    <InlineData("glyphgaps")>
    Public Sub AnalyzeRules(ByVal rCase As String)
        Select Case rCase
            Case "tilt"
                Dim a As CMeTilAnalyze = Analyze(DrawTatePage(3, 3, 1.5F, False))
                Assert.Equal(CMeTilAnalyze.eRoleReturn.Role, a.RoleReturn)
                Assert.InRange(Math.Abs(a.Angle), 1.3, 1.7)
                Dim text As CGroup = Assert.Single(GetGroups(a, CGroup.eGroupStatus.Text))
                Assert.Equal(3, text.CompTategaki.Count)
                For Each line As CCompTate In text.CompTategaki
                    Assert.InRange(line.Rect.Width, 19, 22)
                    Assert.InRange(line.MojiList.Count, 24, 25)
                Next
            Case "yoko"
                Dim a As CMeTilAnalyze = Analyze(DrawYokoPage())
                Assert.True(a.isYokogaki)
                Dim text As CGroup = Assert.Single(GetGroups(a, CGroup.eGroupStatus.Text))
                Assert.True(text.bYokogaki)
                Assert.Equal(10, text.PreYokogaki.Count)
                Assert.All(text.PreYokogaki.Cast(Of CPreYoko), Sub(p) Assert.Equal(22, p.PreMojiList.Count))
                Assert.Empty(GetGroups(a, CGroup.eGroupStatus.Picture))
            Case "rubysplit"
                Dim a As CMeTilAnalyze = Analyze(DrawTatePage(5, 0, 0, False))
                Dim text As CGroup = Assert.Single(GetGroups(a, CGroup.eGroupStatus.Text))
                Dim rubi As CPreTate = Assert.Single(text.PreTategaki.Cast(Of CPreTate).Where(Function(p) p.IsRubi))
                Assert.Equal(New Rectangle(504, 40, 10, rubi.Rect.Height), rubi.Rect)
                Dim line As CCompTate = CType(text.CompTategaki(1), CCompTate)
                Assert.Equal(20, line.Rect.Width)
                Assert.Equal(2, CType(line.MojiList(3), CCompMoji).RubiList.Count)
                Assert.Equal(2, CType(line.MojiList(4), CCompMoji).RubiList.Count)
            Case "classified"
                Dim s As CMeTilSetting = LoadSetting()
                s.暫定_成立前文字分類 = CMeTilSetting.eBool.あり
                Dim a As CMeTilAnalyze = Analyze(DrawTatePage(3, 3, 0, False), s)
                Dim text As CGroup = Assert.Single(GetGroups(a, CGroup.eGroupStatus.Text))
                Dim pre As CPreTate = CType(text.PreTategaki(text.PreTategaki.Count - 1), CPreTate)
                Assert.Equal(25, pre.TestMojiList.Count)
                Assert.All(pre.TestMojiList.Cast(Of CMeTilAnalyze.CTestMoji), Sub(t) Assert.Equal(CMeTilAnalyze.CTestMoji.eTestStatus.Fixed, t.TestStatus))
                Assert.Equal(3, text.CompTategaki.Count)
                Assert.All(text.CompTategaki.Cast(Of CCompTate), Sub(c) Assert.Equal(25, c.MojiList.Count))
            Case "picture"
                Dim a As CMeTilAnalyze = Analyze(DrawTatePage(4, 3, 0, True))
                Dim pic As CGroup = Assert.Single(GetGroups(a, CGroup.eGroupStatus.Picture))
                Assert.Equal(New Rectangle(40, 100, 200, 260), pic.Rect)
                Assert.True(CType(Assert.Single(pic.CompTategaki), CCompTate).IsPicture)
                Assert.Equal(4, Assert.Single(GetGroups(a, CGroup.eGroupStatus.Text)).CompTategaki.Count)
            Case "glyphgaps"
                ' A sixth line of glyphs 8, 20 and 20 rows tall (gaps of 4 and 5) that take three
                ' characters' height: 暫定_３融合分離 cuts such a span in three equal cells, and
                ' 分布_字間微調整 moves each cut into the nearest gap, so every glyph stays whole in
                ' one cell (a cut glyph loses its top when a column of the output starts there).
                Dim bmp As Bitmap = DrawTatePage(5, 3, 0, False)
                Dim rGlyphs As New List(Of Rectangle)
                Using g As Graphics = Graphics.FromImage(bmp)
                    For n As Integer = 0 To 3
                        For Each r As Rectangle In {New Rectangle(340, 40 + 61 * n, 20, 8), New Rectangle(340, 52 + 61 * n, 20, 20), New Rectangle(340, 77 + 61 * n, 20, 20)}
                            g.FillRectangle(Brushes.Black, r)
                            rGlyphs.Add(r)
                        Next
                    Next
                End Using
                Dim line As CCompTate = CType(Assert.Single(GetGroups(Analyze(bmp), CGroup.eGroupStatus.Text)).CompTategaki(5), CCompTate)
                Assert.Equal(340, line.Rect.X)
                For Each r As Rectangle In rGlyphs
                    Assert.True(line.MojiList.Cast(Of CCompMoji).Any(Function(m) m.IsVisble AndAlso m.Rect.Contains(r)), "glyph at y = " & r.Y)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' The engine's helpers on plain input: automatic levels on channel G of a page whose rows have
    ''' no padding; the byte copies of a coloured region; removing the only line candidate, which is
    ''' invisible; XML serialization of a group holding a line candidate.
    ''' </summary>
    <Theory>
    <InlineData("autolevel")>
    <InlineData("blt")>
    <InlineData("dust")>
    <InlineData("xml")>
    Public Sub EngineHelpers(ByVal rCase As String)
        Dim s As CMeTilSetting = LoadSetting()
        Dim a As New CMeTilAnalyze(s, New CMeTilOption)
        Select Case rCase
            Case "autolevel"
                s.自動レベル調整 = CMeTilSetting.eBool.あり
                s.モノクロ評価CH = CMeTilSetting.eCH.G
                TestFiles.InTempDir(
                    Sub(d)
                        Dim file As String = Path.Combine(d, "level.png")
                        Using bmp As Bitmap = DrawTatePage(1, 3, 0, False)
                            bmp.Save(file, Imaging.ImageFormat.Png)
                        End Using
                        Assert.True(a.Load(file, False))
                    End Sub)
            Case "blt"
                Dim src As New CMeTilAnalyze(s, New CMeTilOption)
                src.Init(8, 8)
                Using g As Graphics = Graphics.FromImage(src.Image)
                    g.Clear(Color.FromArgb(200, 100, 50))
                End Using
                src.ToBitImage()
                a.Init(8, 8)
                a.ImageBlt(src, New Rectangle(0, 0, 4, 4), 2, 2)
                a.Refresh()
                Assert.Equal(Color.FromArgb(200, 100, 50).ToArgb, a.Image.GetPixel(3, 3).ToArgb)
                ' The output page's byte copy (CMeTilRearrange) of the same region.
                Dim r As New CMeTilRearrange(s, New CMeTilOption, New CImage2Doc.sFileInfo, New CDocInfo.sDocInfo)
                r.bRelocation = True : r.m_OutWork = New Bitmap(8, 8, Imaging.PixelFormat.Format24bppRgb)
                r.OutWork2Bit()
                r.ImageBlt(src, New Rectangle(0, 0, 4, 4), 2, 2)
                r.Bit2OutWork()
                Assert.Equal(Color.FromArgb(200, 100, 50).ToArgb, r.m_OutWork.GetPixel(3, 3).ToArgb)
            Case "dust"
                Dim list As New ArrayList From {New CPreTate(New Rectangle(0, 0, 5, 5)) With {.IsVisible = False}}
                Assert.True(Threading.Tasks.Task.Run(Sub() a.ReaseDustTate(list)).Wait(5000))
                Assert.Empty(list)
            Case "xml"
                Dim grp As New CGroup(New Rectangle(1, 2, 3, 4), CGroup.eGroupStatus.Text)
                grp.PreTategaki.Add(New CPreTate(New Rectangle(1, 2, 3, 4)))
                Dim xs As New Xml.Serialization.XmlSerializer(GetType(CGroup))
                Using ms As New MemoryStream
                    xs.Serialize(ms, grp)
                    ms.Position = 0
                    Assert.Equal(New Rectangle(1, 2, 3, 4), CType(CType(xs.Deserialize(ms), CGroup).PreTategaki(0), CPreTate).Rect)
                End Using
        End Select
    End Sub
End Class
