Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The main form's project file (SaveRelocation / LoadRelocation) and the events that show a page
''' or move a group: the grid's selection and sort, the group position boxes; and the File menu
''' items that follow the recent lists. The form works on a folder of drawn pages scanned by its
''' PreScan, as after 入力フォルダ. Also CFileIO, the reader of such Shift-JIS text files.
''' </summary>
Public Class ProjectFileTests
    Implements IDisposable

    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "metil_prj_" & Guid.NewGuid.ToString)
    Private ReadOnly m_Forms As New List(Of frmMetilMain)

    Public Sub New()
        Directory.CreateDirectory(m_Dir)
        ' Two pages of vertical text with ruby (the engine tests' drawn page); one name holds a
        ' comma, which the project file must keep inside its field.
        For Each page As String() In {New String() {"p01.png", "6"}, New String() {"p,02.png", "4"}}
            Using b As Bitmap = EngineTests.DrawTatePage(CInt(page(1)), 4, 0, False)
                b.Save(Path.Combine(m_Dir, page(0)), Imaging.ImageFormat.Png)
            End Using
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As frmMetilMain In m_Forms
            f.Dispose()
        Next
        Directory.Delete(m_Dir, True)
    End Sub

    Private Shared Function Field(ByVal f As frmMetilMain, ByVal name As String) As Object
        Return GetType(frmMetilMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f)
    End Function

    Private Shared Sub SetField(ByVal f As frmMetilMain, ByVal name As String, ByVal value As Object)
        GetType(frmMetilMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).SetValue(f, value)
    End Sub

    Private Shared Function Invoke(ByVal f As frmMetilMain, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return GetType(frmMetilMain).InvokeMember(name, BindingFlags.InvokeMethod Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance, Nothing, f, args)
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As frmMetilMain, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function MenuItem(ByVal f As frmMetilMain, ByVal name As String) As ToolStripItem
        Return GetType(frmMetilMain).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Private Shared Function Grid(ByVal f As frmMetilMain) As DataGridView
        Return Ctl(Of DataGridView)(f, "gridDir")
    End Function

    ''' <summary>A main form with the drawn folder scanned in, as 入力フォルダ leaves it.</summary>
    Private Function Scanned() As frmMetilMain
        Dim f As frmMetilMain = NewForm()
        Ctl(Of Label)(f, "labInput").Text = m_Dir
        Invoke(f, "PreScan", m_Dir, Arc.eArcMode.File, 0)
        Assert.Equal(2, Grid(f).Rows.Count)
        Return f
    End Function

    Private Function NewForm() As frmMetilMain
        Dim f As New frmMetilMain
        m_Forms.Add(f)
        f.CreateControl()
        f.m_Setting = EngineTests.LoadSetting()
        Return f
    End Function

    ''' <summary>Grid cells and every page's analysis as text, record by record.</summary>
    Private Shared Function Dump(ByVal f As frmMetilMain) As String
        Dim sb As New System.Text.StringBuilder
        For Each row As DataGridViewRow In Grid(f).Rows
            For Each c As DataGridViewCell In row.Cells
                sb.Append(Convert.ToString(c.Value)).Append("|")
            Next
            sb.AppendLine()
        Next
        For Each page As ArrayList In CType(Field(f, "m_AnalyzeList"), ArrayList)
            sb.AppendLine("page")
            For Each g As CGroup In page
                sb.AppendLine(String.Join(",", g.Rect, g.GroupStatus, g.bYokogaki, g.IsDangumi))
                For Each p As CPreTate In g.PreTategaki
                    sb.AppendLine(String.Join(",", "T", p.Rect, p.bAngle, p.Angle, p.IsRubi, p.IsTitle, p.IsVisible))
                Next
                For Each p As CPreYoko In g.PreYokogaki
                    sb.AppendLine(String.Join(",", "Y", p.Rect, p.bAngle, p.Angle, p.IsRubi, p.IsTitle, p.IsVisible))
                Next
                For Each c As CCompTate In g.CompTategaki
                    sb.AppendLine(String.Join(",", "C", c.Rect, c.IsHead, c.IsFoot, c.IsAddCr, c.IsPageHead, c.IsPageFoot, c.IsDown, c.IsVisible, c.IsPicture))
                    For Each m As CCompMoji In c.MojiList
                        sb.AppendLine(String.Join(",", "M", m.Rect, m.IsNull, m.IsUpKinsoku, m.IsDownKinsoku, m.IsLast, m.IsVisble))
                        For Each r As COnceMoji In m.RubiList
                            sb.AppendLine("R," & r.Rect.ToString)
                        Next
                    Next
                Next
            Next
        Next
        Return sb.ToString
    End Function

    <Fact>
    Public Sub SavedProjectLoadsBackGridAndAnalysis()
        Dim f As frmMetilMain = Scanned()
        ' Values the scan leaves at their defaults, so that each field is seen to come back.
        Dim page As ArrayList = CType(Field(f, "m_AnalyzeList"), ArrayList)(0)
        Dim grp As CGroup = page(0)
        grp.IsDangumi = True
        grp.PreYokogaki.Add(New CPreYoko(New Rectangle(1, 2, 3, 4)) With {.bAngle = True, .Angle = 0.1, .IsRubi = True, .IsTitle = True, .IsVisible = False})
        Dim comp As CCompTate = grp.CompTategaki(0)
        comp.IsHead = True : comp.IsPageFoot = True : comp.IsPicture = True
        Dim moji As CCompMoji = comp.MojiList(0)
        moji.IsUpKinsoku = True : moji.IsLast = True
        moji.RubiList.Add(New COnceMoji(New Rectangle(5, 6, 7, 8), False))
        Grid(f).Rows(1).Cells(frmMetilMain.CELL_MEMO).Value = "しおり"
        Dim before As String = Dump(f)

        Dim fn As String = Path.Combine(m_Dir, "book.prj")
        Assert.True(CBool(Invoke(f, "SaveRelocation", fn)))
        Assert.False(f.bEditing)

        Dim g As frmMetilMain = NewForm()
        Assert.True(CBool(Invoke(g, "LoadRelocation", fn)))
        Assert.Equal(m_Dir, Ctl(Of Label)(g, "labInput").Text)
        Assert.Equal(before, Dump(g))
        ' The loaded first page is shown.
        Assert.Same(CType(Field(g, "m_AnalyzeList"), ArrayList)(0), Field(g, "m_GroupList"))
    End Sub

    <Fact>
    Public Sub SelectingOrSortingRowsShowsTheSelectedRowsPage()
        Dim f As frmMetilMain = Scanned()
        Dim pages As ArrayList = CType(Field(f, "m_AnalyzeList"), ArrayList)
        Assert.Same(pages(0), Field(f, "m_GroupList"))

        Grid(f).CurrentCell = Grid(f).Rows(1).Cells(frmMetilMain.CELL_FILE)
        Assert.Same(pages(1), Field(f, "m_GroupList"))
        ' The row shown selected again (Mono does so on a click on it) keeps the selected group.
        SetField(f, "m_SelectObject", pages(1)(0))
        Grid(f).ClearSelection()
        Grid(f).Rows(1).Selected = True
        Assert.Same(pages(1)(0), Field(f, "m_SelectObject"))

        ' Sorted by file name descending, p01 comes first: the rows keep their odd/even colours
        ' and the page shown is the selected row's.
        Grid(f).Sort(Grid(f).Columns(frmMetilMain.CELL_FILE), System.ComponentModel.ListSortDirection.Descending)
        Assert.Equal("p01.png", Grid(f).Rows(0).Cells(frmMetilMain.CELL_FILE).Value)
        Assert.Equal(Color.Red, Grid(f).Rows(0).Cells(frmMetilMain.CELL_FILE).Style.ForeColor)
        Assert.Equal(Color.Blue, Grid(f).Rows(1).Cells(frmMetilMain.CELL_FILE).Style.ForeColor)
        Dim row As DataGridViewRow = Grid(f).SelectedRows(0)
        Assert.Same(pages(CInt(row.Cells(frmMetilMain.CELL_GROUP_CODE).Value)), Field(f, "m_GroupList"))
    End Sub

    <Theory>
    <InlineData(5, True)>
    <InlineData(9000, False)>
    Public Sub GroupXBoxMovesTheSelectedGroupInsideThePage(ByVal dx As Integer, ByVal moved As Boolean)
        Dim f As frmMetilMain = Scanned()
        Dim grp As CGroup = CType(Field(f, "m_GroupList"), ArrayList)(0)
        Dim x0 As Integer = grp.Rect.X
        ' As a click on the group in グループ編集 selects it.
        SetField(f, "m_SelectObject", grp)
        f.ViewSelectObject(grp)
        Dim num As NumericUpDown = Ctl(Of NumericUpDown)(f, "numGroupX")
        num.Value = x0 + dx

        Assert.Equal(If(moved, x0 + dx, x0), grp.Rect.X)
        Assert.Equal(grp.Rect.X, CInt(num.Value))
        Assert.Equal(moved, f.bEditing)
    End Sub

    ''' <summary>
    ''' After an input folder was opened but no archive, and nothing is loaded, the recent-archive
    ''' menu and 再スキャン stay off; when the last output folder is erased from the history, its
    ''' menu goes off and the 出力フォルダ command stays on. 使い方説明, off while busy, comes back.
    ''' </summary>
    <Fact>
    Public Sub FileMenusFollowTheirOwnState()
        Dim f As frmMetilMain = NewForm()
        Invoke(f, "frmMetilMain_Load", f, EventArgs.Empty)
        Invoke(f, "AddInputs", m_Dir, True)
        Invoke(f, "AddOutputs", m_Dir, True)
        f.SetButton(False)
        f.SetButton(True)
        Assert.True(MenuItem(f, "mnuHelpIndex").Enabled)
        Assert.False(MenuItem(f, "mnuFileArcFiles").Enabled)
        Assert.False(MenuItem(f, "mnuFileRescan").Enabled)
        f.EraseMenuOutput(m_Dir)
        Assert.True(MenuItem(f, "mnuFileOutput").Enabled)
        Assert.False(MenuItem(f, "mnuFileOutputs").Enabled)
    End Sub

    ''' <summary>
    ''' CFileIO, the Shift-JIS text reader: an empty file read whole is at its end at once, the next
    ''' file opened reads from its start, and a half-width kana ends its token at the comma or line
    ''' end after it.
    ''' </summary>
    <Fact>
    Public Sub FileIOReadsEachFileItOpensTokenByToken()
        Dim empty As String = Path.Combine(m_Dir, "empty.txt"), kana As String = Path.Combine(m_Dir, "kana.txt")
        File.WriteAllText(empty, "")
        File.WriteAllText(kana, "ﾉﾝﾌﾞﾙ,あり" & vbCrLf & "ｱ" & vbCrLf & "次", Text.Encoding.GetEncoding("shift-jis"))
        Dim io As New CFileIO
        Assert.True(io.OpenRead(empty, True))
        Assert.True(io.EOF)
        Assert.True(io.OpenRead(kana))
        Assert.Equal("ﾉﾝﾌﾞﾙ", io.ReadSplitString())
        Assert.Equal("あり", io.ReadSplitString())
        Assert.Equal("ｱ", io.ReadLine())
        Assert.Equal("次", io.ReadLine())
    End Sub

    ''' <summary>
    ''' A project file that breaks off (here: no EOF line) is not loaded: the load returns False,
    ''' the form is unlocked again and no grid row is left without its page analysis.
    ''' </summary>
    <Fact>
    Public Sub ProjectFileCutShortFailsAndUnlocksTheForm()
        Dim f As frmMetilMain = Scanned()
        Dim fn As String = Path.Combine(m_Dir, "book.prj")
        Assert.True(CBool(Invoke(f, "SaveRelocation", fn)))
        Dim lines() As String = File.ReadAllLines(fn, Text.Encoding.GetEncoding("Shift-JIS"))
        File.WriteAllLines(fn, lines.Take(lines.Length - 1), Text.Encoding.GetEncoding("Shift-JIS"))

        Assert.False(CBool(Invoke(f, "LoadRelocation", fn)))
        Assert.False(f.bLoading)
        Assert.True(MenuItem(f, "mnuFile").Enabled)
        Assert.True(Ctl(Of Button)(f, "btnInput").Enabled)
        Assert.InRange(Grid(f).Rows.Count, 0, CType(Field(f, "m_AnalyzeList"), ArrayList).Count)
    End Sub

    ''' <summary>
    ''' Two entries erased one after the other from a full recent list (output folders that could
    ''' not be made; folders, archives and projects that could not be opened) leave the menu
    ''' showing the list as it is, each name once.
    ''' </summary>
    <Fact>
    Public Sub RecentMenusFollowTheirListAfterTwoErases()
        Dim f As frmMetilMain = NewForm()
        Invoke(f, "frmMetilMain_Load", f, EventArgs.Empty)
        For Each kind As String() In {New String() {"Outputs", "Outputs", "EraseMenuOutput"}, New String() {"Inputs", "Inputs", "EraseMenuFile"},
                                      New String() {"ArcFiles", "ArcFiles", "EraseMenuArc"}, New String() {"Relocations", "Projects", "EraseMenuProject"}}
            For i As Integer = 1 To 9
                Invoke(f, "Add" & kind(0), kind(0) & i, False)
            Next
            Invoke(f, kind(2), kind(0) & "1")
            Invoke(f, kind(2), kind(0) & "2")
            Dim shown As New ArrayList
            For Each item As ToolStripMenuItem In CType(Field(f, "objMenu" & kind(1)), ToolStripMenuItem())
                If item.Available Then shown.Add(item.Tag)
            Next
            Assert.Equal(CType(Field(f, "m_" & kind(0)), ArrayList).ToArray, shown.ToArray)
        Next
    End Sub

    ''' <summary>
    ''' 偽ルビ融合 widens the selected line over its ruby and never narrows it: a line that already
    ''' covers its ruby keeps its right edge and its characters.
    ''' </summary>
    <Fact>
    Public Sub RubiMeltWidensTheLineOverItsRubyOnly()
        Dim f As frmMetilMain = Scanned()
        Dim line As CCompTate = Nothing
        Dim nRubiRight As Integer = 0
        For Each c As CCompTate In CType(CType(Field(f, "m_GroupList"), ArrayList)(0), CGroup).CompTategaki
            For Each m As CCompMoji In c.MojiList
                For Each r As COnceMoji In m.RubiList
                    line = c
                    nRubiRight = Math.Max(nRubiRight, r.Rect.Right)
                Next
            Next
        Next
        line.Rect = Rectangle.FromLTRB(line.Rect.Left, line.Rect.Top, nRubiRight + 1, line.Rect.Bottom)
        SetField(f, "m_SelectObject", line)
        Invoke(f, "btnLineRubiMelt_Click", Nothing, EventArgs.Empty)

        Dim melted As CCompTate = Field(f, "m_SelectObject")
        Assert.Equal(nRubiRight + 1, melted.Rect.Right)
        Assert.NotEmpty(melted.MojiList)
    End Sub
End Class
