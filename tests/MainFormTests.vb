Imports System.Reflection
Imports System.Windows.Forms

' Test classes run one after another: Mono's libgdiplus draws text through pango, which crashed
' the test host when forms of several classes drew at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' frmMetilMain as the program joins it: a folder of drawn pages through PreScan into the grid, a
''' selected row shown, the rows rearranged into an output folder, and the text forms the grid and
''' the project file keep.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    Private Const PAGE_W As Integer = 300
    Private Const PAGE_H As Integer = 420
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own folder, built in New and
    ''' removed in Dispose.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "metil_main_" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' Two pages of vertical text (columns of black squares from the right) and a file that is
    ''' not a page.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_Dir)
        ' p02 is written before p01 and memo.txt sits beside them. The grid is still expected to
        ' list p01 then p02 and to skip the text file.
        DrawPage(Path.Combine(m_Dir, "p02.png"), 5)
        DrawPage(Path.Combine(m_Dir, "p01.png"), 7)
        File.WriteAllText(Path.Combine(m_Dir, "memo.txt"), "not a page")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive delete also removes what the tests add inside the folder, such as book.zip,
        ' tilt, out and nopage.
        Directory.Delete(m_Dir, True)
    End Sub

    ''' <summary>
    ''' Draws nColumn columns from the right edge inward, 26 pixels apart. Each column is 13 black
    ''' 16 x 18 squares starting at y 40 and spaced 24 apart. Column 0 spans x 250 to 265, and with
    ''' 7 columns the last spans x 94 to 109; the last square ends at y 345.
    ''' </summary>
    Private Shared Sub DrawPage(ByVal fn As String, ByVal nColumn As Integer)
        Using b As New Bitmap(PAGE_W, PAGE_H), g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.White)
            For c As Integer = 0 To nColumn - 1
                For m As Integer = 0 To 12
                    g.FillRectangle(Brushes.Black, PAGE_W - 50 - c * 26, 40 + m * 24, 16, 18)
                Next
            Next
            b.Save(fn, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>
    ''' Reads a private instance field by reflection. A wrong name makes GetField return Nothing,
    ''' and GetValue then throws.
    ''' </summary>
    Private Shared Function Member(ByVal frm As frmMetilMain, ByVal name As String) As Object
        Return GetType(frmMetilMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
    End Function

    ''' <summary>
    ''' Searches child controls recursively and takes the first control with the name. If none
    ''' matches, indexing the empty array throws.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal frm As frmMetilMain, ByVal name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' The overload is matched on the exact parameter types, so a ByRef parameter must be given as
    ''' a by-ref type.
    ''' </summary>
    Private Shared Function CallForm(ByVal frm As frmMetilMain, ByVal name As String, ByVal types() As Type, ByVal ParamArray args() As Object) As Object
        Return GetType(frmMetilMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, types, Nothing).Invoke(frm, args)
    End Function

    ''' <summary>
    ''' The main window with the settings the program starts with (default.xml) and source scanned
    ''' in: a folder as 入力フォルダ leaves it, or an archive of kind ArcMode as 圧縮ファイル leaves it
    ''' (opened through Arc, the handle handed to PreScan).
    ''' </summary>
    Private Function Scanned(ByVal source As String, Optional ByVal ArcMode As Arc.eArcMode = Arc.eArcMode.File) As frmMetilMain
        Dim frm As New frmMetilMain
        ' CreateControl builds the form's controls before settings are assigned and PreScan fills
        ' the grid.
        frm.CreateControl()
        frm.m_Setting = EngineTests.LoadSetting()
        ' A folder source uses handle 0. An archive source is opened here, and its handle is
        ' passed to PreScan.
        Dim hArc As Integer = 0
        If ArcMode <> Arc.eArcMode.File Then hArc = Arc.OpenArchive(ArcMode, frm.Handle, source, 0)
        frm.m_ArcMode = ArcMode
        Ctl(Of Label)(frm, "labInput").Text = source
        ' PreScan is not public, so it is called by reflection with the same arguments the program
        ' passes.
        CallForm(frm, "PreScan", {GetType(String), GetType(Arc.eArcMode), GetType(Integer)}, source, ArcMode, hArc)
        Return frm
    End Function

    <Fact>
    Public Sub PreScanFillsGridFromFolderAndSelectedRowShowsItsPage()
        Using frm As frmMetilMain = Scanned(m_Dir)
            ' m_AnalyzeList has one entry per row, and each entry is itself an ArrayList of that
            ' page's groups.
            Dim list As ArrayList = Member(frm, "m_AnalyzeList")
            With Ctl(Of DataGridView)(frm, "gridDir")
                Assert.Equal(2, .Rows.Count)
                Dim row As DataGridViewRow = .Rows(0)
                Assert.Equal("p01.png", row.Cells(frmMetilMain.CELL_FILE).Value)
                Assert.Equal("縦書", row.Cells(frmMetilMain.CELL_TYPE).Value)
                Assert.Equal(PAGE_W.ToString, row.Cells(frmMetilMain.CELL_WIDTH).Value)
                Assert.Equal(PAGE_H.ToString, row.Cells(frmMetilMain.CELL_HEIGHT).Value)
                Assert.Equal(m_Dir, row.Cells(frmMetilMain.CELL_PATH).Value)
                ' The size cell holds the file's length in bytes, as text.
                Assert.Equal(New FileInfo(Path.Combine(m_Dir, "p01.png")).Length.ToString, row.Cells(frmMetilMain.CELL_SIZE).Value)
                Assert.NotEqual("", row.Cells(frmMetilMain.CELL_COL).Value)
                ' The level cell holds text that Text2Level can parse.
                Assert.NotNull(frmMetilMain.Text2Level(row.Cells(frmMetilMain.CELL_LEVEL).Value))
                ' odd page red, even page blue (奇数偶数ページ明示)
                Assert.Equal(Color.Red, row.Cells(frmMetilMain.CELL_FILE).Style.ForeColor)
                Assert.Equal(Color.Blue, .Rows(1).Cells(frmMetilMain.CELL_FILE).Style.ForeColor)
                ' the first row is selected and shown
                Assert.Equal(0, .SelectedRows(0).Index)
                Assert.Equal(2, list.Count)
                ' Assert.Same shows that m_GroupList is the very list object for row 0, not a
                ' copy.
                Assert.Same(list(0), Member(frm, "m_GroupList"))
                Assert.NotEmpty(CType(list(0), ArrayList))
                Assert.Equal(New Size(PAGE_W, PAGE_H), CType(Member(frm, "m_SrcImage"), Bitmap).Size)
                Assert.NotNull(Member(frm, "m_BWImage"))

                ' After the current cell moves to row 1, SetSelectedRowChange must switch
                ' m_GroupList to the list whose index is stored in that row's group-code cell. The
                ' levels 0, 127 and 255 are the same ones Text2Level gives for "-".
                .CurrentCell = .Rows(1).Cells(frmMetilMain.CELL_FILE)
                frm.SetSelectedRowChange(True, False, 0, 127, 255, True)
                Assert.Same(list(CInt(.Rows(1).Cells(frmMetilMain.CELL_GROUP_CODE).Value)), Member(frm, "m_GroupList"))
            End With
        End Using
    End Sub

    <Fact>
    Public Sub PreScanListsTheOpenArchivesPagesThroughArc()
        Dim arcFile As String = Path.Combine(m_Dir, "book.zip")
        For Each name As String In {"p02.png", "memo.txt", "p01.png"}
            ' Arc.Compress returning 0 means the file was added. The files go in as p02, memo.txt,
            ' p01, so ordering and skipping are tested on archive entries too.
            Assert.Equal(0, Arc.Compress(Arc.eArcMode.Zip, IntPtr.Zero, "-u -D -j -q -6 """ & arcFile & """ """ & Path.Combine(m_Dir, name) & """", Nothing, 0))
        Next
        Using frm As frmMetilMain = Scanned(arcFile, Arc.eArcMode.Zip)
            With Ctl(Of DataGridView)(frm, "gridDir")
                Assert.Equal(2, .Rows.Count)
                Assert.Equal({"p01.png", "p02.png"}, {.Rows(0).Cells(frmMetilMain.CELL_FILE).Value, .Rows(1).Cells(frmMetilMain.CELL_FILE).Value})
                ' Rows from an archive have an empty path cell.
                Assert.Equal("", .Rows(0).Cells(frmMetilMain.CELL_PATH).Value)
                ' The size cell holds the page's uncompressed length, equal to the file it was
                ' packed from.
                Assert.Equal(New FileInfo(Path.Combine(m_Dir, "p01.png")).Length.ToString, .Rows(0).Cells(frmMetilMain.CELL_SIZE).Value)
            End With
            Assert.Equal(New Size(PAGE_W, PAGE_H), CType(Member(frm, "m_SrcImage"), Bitmap).Size)
        End Using
    End Sub

    ''' <summary>
    ''' The row keeps the angle the analysis turned a tilted page by, and showing the row turns the
    ''' page the same way, so the groups lie on the page shown.
    ''' </summary>
    <Fact>
    Public Sub TiltedPageIsShownTurnedAsTheAnalysisTurnedIt()
        Dim dir As String = Path.Combine(m_Dir, "tilt")
        Directory.CreateDirectory(dir)
        Using b As Bitmap = EngineTests.DrawTatePage(6, 4, 1.5F, False)
            b.Save(Path.Combine(dir, "t01.png"), Imaging.ImageFormat.Png)
        End Using
        Dim ana As New CMeTilAnalyze(EngineTests.LoadSetting(), New CMeTilOption)
        ' Analyze returns the angle it turned the page by, which must be nonzero for this tilted
        ' page. RoleReturn confirms a turn was made.
        Assert.NotEqual(0.0F, ana.Analyze(Path.Combine(dir, "t01.png")))
        Assert.Equal(CMeTilAnalyze.eRoleReturn.Role, ana.RoleReturn)
        Using frm As frmMetilMain = Scanned(dir)
            Assert.NotEqual(0.0, Val(Ctl(Of DataGridView)(frm, "gridDir").Rows(0).Cells(frmMetilMain.CELL_ANGLE).Value))
            ' BW is one Boolean per pixel. The analysis the form shows is compared pixel by pixel
            ' with a standalone analysis of the same file.
            Dim shown() As Boolean = CType(Member(frm, "m_NovelAnalyze"), CMeTilAnalyze).BW
            Dim nBlack, nDiffer As Integer
            For i As Integer = 0 To ana.BW.Length - 1
                If ana.BW(i) Then nBlack += 1
                If ana.BW(i) <> shown(i) Then nDiffer += 1
            Next
            ' Small differences are allowed: with 5000 black pixels, fewer than 500 may differ.
            Assert.True(nDiffer < nBlack \ 10, nDiffer & " of " & nBlack)
        End Using
    End Sub

    <Fact>
    Public Sub EachRowRearrangedBetweenStartAndEndWritesOutputPages()
        Dim outDir As String = Path.Combine(m_Dir, "out")
        Directory.CreateDirectory(outDir)
        Using frm As frmMetilMain = Scanned(m_Dir)
            ' The output format is set before CMeTilRearrange is built from these settings.
            frm.m_Setting.出力画像形式 = CMeTilSetting.e画像形式.PNG
            Dim info As New CImage2Doc.sFileInfo
            info.OutputMode = CImage2Doc.eOutputMode.File
            ' In File mode, BaseFilename is the output folder itself.
            info.BaseFilename = outDir
            info.width = frm.m_Setting.出力画像サイズ.Width
            info.height = frm.m_Setting.出力画像サイズ.Height
            Dim rel As New CMeTilRearrange(frm.m_Setting, frm.m_Option, info, frm.DOC_DocInfo)
            ' The last argument is the index of the last row.
            Assert.True(rel.StartRelocation(outDir, False, Nothing, True, Ctl(Of DataGridView)(frm, "gridDir").Rows.Count - 1))
            For Each row As DataGridViewRow In Ctl(Of DataGridView)(frm, "gridDir").Rows
                ' SetConvExec takes the rearranger ByRef, so the parameter type is given as a
                ' by-ref type.
                CallForm(frm, "SetConvExec", {GetType(DataGridViewRow), GetType(CMeTilRearrange).MakeByRefType}, row, rel)
            Next
            rel.EndRelocation()
            Dim outs() As String = Directory.GetFiles(outDir)
            Assert.NotEmpty(outs)
            For Each fn As String In outs
                Using b As New Bitmap(fn)
                    ' Every output page has the configured output size, whatever the 300 x 420
                    ' source was.
                    Assert.Equal(frm.m_Setting.出力画像サイズ, b.Size)
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A source with no page (a folder or archive without images) empties the view: the previous
    ''' source's page is not left on screen.
    ''' </summary>
    <Fact>
    Public Sub SourceWithoutPagesLeavesNoPageInView()
        Dim dir As String = Path.Combine(m_Dir, "nopage")
        Directory.CreateDirectory(dir)
        Using frm As frmMetilMain = Scanned(m_Dir)
            ' A page must be in view first, so that clearing it shows.
            Assert.NotNull(Ctl(Of PictureBox)(frm, "picView").BackgroundImage)
            ' Rescanning an empty folder must clear the grid, the view and m_SrcImage, not keep
            ' the previous source's page.
            CallForm(frm, "PreScan", {GetType(String), GetType(Arc.eArcMode), GetType(Integer)}, dir, Arc.eArcMode.File, 0)
            Assert.Equal(0, Ctl(Of DataGridView)(frm, "gridDir").Rows.Count)
            Assert.Null(Ctl(Of PictureBox)(frm, "picView").BackgroundImage)
            Assert.Null(Member(frm, "m_SrcImage"))
        End Using
    End Sub

    ''' <summary>
    ''' Settings loaded in 設定 (a new object) are the ones the shown page is worked with.
    ''' </summary>
    <Fact>
    Public Sub PageShownWorksWithTheSettingsLoadedSince()
        Using frm As frmMetilMain = Scanned(m_Dir)
            ' Replacing m_Setting with a new object leaves the analyzer built in Scanned pointing
            ' at the old one, unless showing the row picks up the new one.
            frm.m_Setting = EngineTests.LoadSetting()
            frm.SetSelectedRowChange(True, False, 0, 127, 255, True)
            ' The analyzer must hold the new object itself, not an equal copy.
            Assert.Same(frm.m_Setting, CType(Member(frm, "m_NovelAnalyze"), CMeTilAnalyze).Setting)
        End Using
    End Sub

    <Fact>
    Public Sub PageAngleTurnsFromTheLoadedPageEachTime()
        Using frm As frmMetilMain = Scanned(m_Dir)
            Dim types() As Type = {GetType(Double), GetType(Integer), GetType(Integer), GetType(Integer), GetType(CMeTilSetting.e補間法)}
            CallForm(frm, "ImageRole", types, 0.0, 0, 0, 100, CMeTilSetting.e補間法.NearestNeighbor)
            ' The straight result is cloned, so it survives whatever the later calls do to
            ' m_RoleImage.
            Dim straight As Bitmap = CType(Member(frm, "m_RoleImage"), Bitmap).Clone
            CallForm(frm, "ImageRole", types, 6.0, 0, 0, 100, CMeTilSetting.e補間法.NearestNeighbor)
            Dim turned As Bitmap = Member(frm, "m_RoleImage")
            ' (250, 40) is the top-left corner of the first column's first square. A 6-degree turn
            ' changes that pixel.
            Assert.NotEqual(straight.GetPixel(PAGE_W - 50, 40), turned.GetPixel(PAGE_W - 50, 40))
            ' Turning back to 0 must match the first image at every sampled pixel. This shows each
            ' call turns the loaded page, rather than the last result, so angles do not add up.
            CallForm(frm, "ImageRole", types, 0.0, 0, 0, 100, CMeTilSetting.e補間法.NearestNeighbor)
            Dim back As Bitmap = Member(frm, "m_RoleImage")
            For y As Integer = 0 To PAGE_H - 1 Step 7
                For x As Integer = 0 To PAGE_W - 1 Step 7
                    Assert.Equal(straight.GetPixel(x, y), back.GetPixel(x, y))
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Raising 黒レベル on the ページ編集 tab keeps white paper white and darkens grey ink.
    ''' </summary>
    <Fact>
    Public Sub BlackLevelAboveZeroKeepsPaperWhiteAndDarkensInk()
        TestFiles.InTempDir(
            Sub(d)
                Using b As New Bitmap(PAGE_W, PAGE_H), g As Graphics = Graphics.FromImage(b)
                    g.Clear(Color.White)
                    ' A grey square of level 100 at x and y 100 to 139, on white paper.
                    g.FillRectangle(New SolidBrush(Color.FromArgb(100, 100, 100)), 100, 100, 40, 40)
                    b.Save(Path.Combine(d, "p01.png"), Imaging.ImageFormat.Png)
                End Using
                Using frm As frmMetilMain = Scanned(d)
                    frm.SetSelectedRowChange(True, False, 0, 127, 255, True)
                    ' m_RoleImage is read right after this, so changing the value alone has to
                    ' redraw the page.
                    Ctl(Of NumericUpDown)(frm, "numLevelMin").Value = 60
                    Dim page As Bitmap = Member(frm, "m_RoleImage")
                    Assert.Equal(CByte(255), page.GetPixel(10, 10).R)
                    ' The ink starts at 100 and must come out darker. The paper at 255 must stay
                    ' 255.
                    Assert.InRange(page.GetPixel(120, 120).R, 0, 99)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TextFormsReadBackWhatTheyWrite()
        Dim r As New Rectangle(12, 34, 56, 78)
        Assert.Equal(r, frmMetilMain.Text2Rectangle(frmMetilMain.Rectangle2Text(r)))
        ' The rectangle's text holds no comma, so it fits in one field of a comma-separated line.
        Assert.DoesNotContain(",", frmMetilMain.Rectangle2Text(r))
        Dim sz As New Size(36, 38)
        Assert.Equal(sz, frmMetilMain.Text2Size(frmMetilMain.Size2Text(sz)))
        Dim lv As CLevel = frmMetilMain.Text2Level(frmMetilMain.Level2Text(New CLevel(10, 100, 240)))
        Assert.Equal({10, 100, 240}, {lv.Black, lv.Gray, lv.White})
        ' "-" is what the grid holds when nothing is known
        Assert.Equal(Rectangle.Empty, frmMetilMain.Text2Rectangle("-"))
        ' "-" reads back as empty values, and as the levels 0, 127 and 255 for a level.
        Assert.Equal(0, frmMetilMain.Text2Size("-").Width)
        lv = frmMetilMain.Text2Level("-")
        Assert.Equal({0, 127, 255}, {lv.Black, lv.Gray, lv.White})
    End Sub

    <Theory>
    <InlineData("0,a.png,縦書", 3, "a.png")>
    <InlineData("0,""a,b.png"",縦書", 3, "a,b.png")>
    <InlineData("0,,", 3, "")>
    Public Sub SplitEXKeepsQuotedCommas(ByVal line As String, ByVal count As Integer, ByVal second As String)
        ' A quoted field keeps its comma and loses its quotes. "0,," gives three fields, the
        ' middle one empty.
        Dim work() As String = frmMetilMain.SplitEX(line)
        Assert.Equal(count, work.Length)
        Assert.Equal(second, work(1))
    End Sub

    <Theory>
    <InlineData("-1", True)>
    <InlineData("0", False)>
    <InlineData("True", True)>
    <InlineData("False", False)>
    Public Sub Str2ValReadsFlags(ByVal text As String, ByVal value As Boolean)
        ' "-1" reads as True, matching the integer value of True in VB.
        Assert.Equal(value, CBool(frmMetilMain.Str2Val(text)))
    End Sub

    <Theory>
    <InlineData("Text", CGroup.eGroupStatus.Text)>
    <InlineData("3", CGroup.eGroupStatus.Nombre)>
    <InlineData("?", CGroup.eGroupStatus.None)>
    Public Sub Str2GroupStatusReadsNameOrNumber(ByVal text As String, ByVal status As CGroup.eGroupStatus)
        ' A status can be given by name or by its number, as with 3 for Nombre. Unknown text gives
        ' None.
        Assert.Equal(status, frmMetilMain.Str2GroupStatus(text))
    End Sub
End Class
