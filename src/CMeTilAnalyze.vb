Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

<Serializable()> _
Partial Public Class CMeTilAnalyze
    ''' <summary>
    ''' Setting and MeTilOption are excluded from serialization, so after deserialization they are
    ''' Nothing until reassigned. Every Load, Analyze and MakeBW path reads its thresholds and
    ''' margins from Setting.
    ''' </summary>
    <NonSerialized()> _
    Public Setting As CMeTilSetting
    <NonSerialized()> _
    Public MeTilOption As CMeTilOption
    ''' <summary>
    ''' Set only by Load(String), and only after the file stream opens.
    ''' </summary>
    Public FileName As String
    ''' <summary>
    ''' True once an image has been decoded or cloned into Image; Load(Stream) clears it when
    ''' decoding throws.
    ''' </summary>
    Public IsLoad As Boolean
    ''' <summary>
    ''' True once Image, BitImage and BW have been rebuilt for the current picture; Dispose and Init
    ''' clear it.
    ''' </summary>
    Public Enabled As Boolean
    ''' <summary>
    ''' Chosen by Analyze: False while the vertical-line pass measures a tilt, True only when the
    ''' horizontal pass succeeds instead. Analyze1_MakeGroup stores the orientation it is given
    ''' here.
    ''' </summary>
    Public isYokogaki As Boolean
    ''' <summary>
    ''' The min, half and max levels used by the last contrast stretch, or the identity 0, &amp;H7F,
    ''' &amp;HFF when Setting.自動レベル調整 is off.
    ''' </summary>
    Public Level As CLevel
    ''' <summary>
    ''' Owned by this object: Load, Analyze(Bitmap), ImageRole and Init(w, h) dispose the previous
    ''' bitmap before replacing it.
    ''' </summary>
    Public Image As Bitmap              'ＲＧＢデータ用Image
    ''' <summary>
    ''' One flag per pixel, indexed x + y * Width; True marks foreground. MakeBW allocates Width *
    ''' Height + 1 elements, and pixels outside the trim margins stay False.
    ''' </summary>
    Public BW() As Boolean              '２値化Image
    ''' <summary>
    ''' Raw copy of the locked bitmap. The pixel at (x, y) starts at MyStride * y + x * MyBitWide,
    ''' with its colour bytes following in order.
    ''' </summary>
    Public BitImage() As Byte           '処理用Imageバイト配列
    ''' <summary>
    ''' Bytes per bitmap row as reported by LockBits, including row padding; it is captured by
    ''' ToBitImage and reused by every BitImage index.
    ''' </summary>
    Public MyStride As Integer
    ''' <summary>
    ''' Bytes per pixel, derived in ToBitImage by dividing the stride by the width and rounding.
    ''' </summary>
    Public MyBitWide As Integer
    ''' <summary>
    ''' Foreground count per column, filled by MakeBW.
    ''' </summary>
    Public HLiner() As Long
    ''' <summary>
    ''' Foreground count per row, filled by MakeBW.
    ''' </summary>
    Public VLiner() As Long
    ''' <summary>
    ''' Size of the decoded picture before any internal resize; Width and Height hold the working
    ''' size.
    ''' </summary>
    Public OrignalWidth As Integer
    Public OrignalHeight As Integer
    ''' <summary>
    ''' Working size of Image; every BW index uses Width as its row length, so Width must match the
    ''' image BW was built from.
    ''' </summary>
    Public Width As Integer
    Public Height As Integer
    ''' <summary>
    ''' Mean tilt in degrees from the last GetCenterAngle call; bAngle tells whether any line
    ''' contributed to it.
    ''' </summary>
    Public Angle As Double
    Public bAngle As Boolean
    '分類可能出力
    Public PageStatus As ePageStatus
    ''' <summary>
    ''' Result of the ImageRole call made in Analyze.
    ''' </summary>
    Public RoleReturn As eRoleReturn
    ''' <summary>
    ''' Groups from the early passes, used only to decide orientation and measure tilt before the
    ''' final grouping.
    ''' </summary>
    <XmlArrayItem(GetType(CGroup))> _
    Public PreGroupList As ArrayList
    ''' <summary>
    ''' Final groups, which the later analysis steps fill and reorder and which the query methods
    ''' read.
    ''' </summary>
    <XmlArrayItem(GetType(CGroup))> _
    Public GroupList As ArrayList
    ''' <summary>
    ''' Character size estimate from the list overload of GetEstimatedSize; it drives merging,
    ''' splitting and cell-building.
    ''' </summary>
    Public EstSize As System.Drawing.Size
    ''' <summary>
    ''' None means the tilt was measurable but outside the correction range, Role means the image
    ''' was rotated, and Err means no tilt could be measured and no rotation was done.
    ''' </summary>
    Public Enum eRoleReturn
        None
        Role
        Err
    End Enum
    ''' <summary>
    ''' IsColor only ever returns Color or Novel.
    ''' </summary>
    Public Enum ePageStatus
        None
        Color
        Novel
        Conv
    End Enum
    Private Enum eYosoku
        None
        Rubi
        SmallRubi
        Text
    End Enum
    ''' <summary>
    ''' A character candidate rectangle with a status; MeltOnceTategakiNew always closes a cell
    ''' between two consecutive Fixed candidates.
    ''' </summary>
    <Serializable()> _
    Public Class CTestMoji
        Public Rect As Rectangle
        Public TestStatus As eTestStatus = eTestStatus.Unknown
        Sub New()

        End Sub
        Sub New(rRect As Rectangle, rTestStatus As eTestStatus)
            Rect = rRect : TestStatus = rTestStatus
        End Sub
        Public Enum eTestStatus
            Unknown
            Fixed
            Shorty
        End Enum
    End Class
    ''' <summary>
    ''' Releases the image and pixel arrays and clears the character lists inside PreGroupList
    ''' groups only; GroupList keeps its contents. PreGroupList must be set, or the For Each throws.
    ''' </summary>
    Public Sub Dispose()
        If Not Image Is Nothing Then Image.Dispose()
        Image = Nothing
        BW = Nothing
        BitImage = Nothing
        HLiner = Nothing
        VLiner = Nothing
        For Each Group As CGroup In PreGroupList
            For Each preYoko As CPreYoko In Group.PreYokogaki
                preYoko.PreMojiList = Nothing
                preYoko.OnceMojiList = Nothing
            Next
            For Each preTate As CPreTate In Group.PreTategaki
                preTate.PreMojiList = Nothing
                preTate.OnceMojiList = Nothing
            Next
            For Each compTate As CCompTate In Group.CompTategaki
                compTate.MojiList = Nothing
            Next
        Next
        ' Forces a collection so the large arrays just released are reclaimed now rather than
        ' later.
        GC.Collect()
        Enabled = False
    End Sub
    ''' <summary>
    ''' Loads from a path, resizing when Setting.内部リサイズ処理 is set, and then runs the full analysis.
    ''' It returns -1 on success and 0 when the file cannot be opened or decoded.
    ''' </summary>
    Public Function Analyze(ByRef filename As String) As Single
        Dim rResult As Single = 0
        If Load(filename, CBool(Setting.内部リサイズ処理)) Then
            Analyze()
            rResult = -1
        End If
        Return rResult
    End Function
    ''' <summary>
    ''' Same as the path overload, but reads from an open stream; Load always closes and disposes
    ''' that stream, even when decoding fails.
    ''' </summary>
    Public Function Analyze(ByRef fs As Stream) As Single
        Dim rResult As Single = 0
        If Load(fs, CBool(Setting.内部リサイズ処理)) Then
            Analyze()
            rResult = -1
        End If
        Return rResult
    End Function
    ''' <summary>
    ''' Clones the caller's bitmap, so the caller keeps ownership of the original. Unlike Load, this
    ''' path does no resize, no automatic levels and no colour detection before analysing.
    ''' </summary>
    Public Function Analyze(ByRef srcImage As Bitmap) As Boolean
        'BitImage変換
        If Not srcImage Is Nothing Then
            If Not Image Is Nothing Then
                Image.Dispose()
            End If
            Me.Image = CType(srcImage.Clone, System.Drawing.Bitmap)
            OrignalWidth = Image.Width
            OrignalHeight = Image.Height
            Width = Image.Width : Height = Image.Height
            ' ToBitImage must come first because MakeBW reads BitImage, MyStride and MyBitWide.
            ToBitImage()
            '２値変換
            MakeBW(Me.Setting.モノクロしきい値上限, Me.Setting.モノクロしきい値下限, CInt(Me.Setting.モノクロ評価CH), CBool(Me.Setting.モノクロ反転), True)
            Enabled = True
            IsLoad = True
            ' When srcImage is Nothing nothing is analysed, and the previous Image and flags are
            ' left as they were.
            Analyze()
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Main pipeline. It first groups the page as vertical text and measures the tilt; if no line
    ''' gives an angle, it retries as horizontal text. ImageRole then straightens the image, a third
    ''' grouping refines the character width, and Analyze1_MakeGroup does the final pass.
    ''' </summary>
    Public Sub Analyze()
        ' Starting merge width; it is replaced below only when a character size can be estimated.
        Dim estMoji As Integer = Me.Setting.分布_初期仮定文字幅
        Dim rAngle As Single
        ' Resets orientation and tilt so that results from a previous page cannot leak into this
        ' one.
        isYokogaki = False : bAngle = False : Angle = 0
        PreGroupList = MakeGroup(Me.Setting.分布_初期仮定文字幅, False)
        MakePreTategaki(Me.PreGroupList, 1)
        ' Sets bAngle only if at least one vertical line yields enough centre points to fit a
        ' slope.
        rAngle = Me.GetCenterAngle(Me.PreGroupList)
        ' No vertical line gave an angle, so the page is regrouped and measured as horizontal
        ' text.
        If Not bAngle Then
            PreGroupList = MakeGroup(Me.Setting.分布_初期仮定文字幅, True)
            MakePreYokogaki(Me.PreGroupList, 1)
            rAngle = Me.GetCenterAngle(Me.PreGroupList)
            If bAngle Then
                isYokogaki = True
                EstSize = GetEstimatedSize(PreGroupList, 10)
                If EstSize.Width > 0 Then
                    ' The estimated width is scaled by Setting.暫定_上下グループ融合割合 to become the merge
                    ' width; for example, width 30 with a ratio of 1.5 gives 45.
                    estMoji = CInt(EstSize.Width * Me.Setting.暫定_上下グループ融合割合)
                End If
            End If
        Else
            EstSize = GetEstimatedSize(PreGroupList, 10)
            If EstSize.Width > 0 Then
                estMoji = CInt(EstSize.Width * Me.Setting.暫定_上下グループ融合割合)
            End If
        End If
        ' ImageRole measures the tilt again from PreGroupList and, when it lies within the
        ' correction range, rotates Image and rebuilds BitImage and BW. All later grouping
        ' therefore works on the straightened pixels.
        RoleReturn = ImageRole(PreGroupList)
        ' Only when a tilt was measured is the page grouped again, to re-estimate the character
        ' width on the rotated image.
        If bAngle Then
            GroupList = MakeGroup(estMoji, isYokogaki)
            MakePreTateYoko(GroupList, 1)
            EstSize = GetEstimatedSize(GroupList, 10)
            If EstSize.Width > 0 Then
                estMoji = CInt(EstSize.Width * Me.Setting.暫定_上下グループ融合割合)
            End If
        End If
        ' When no tilt was found in either direction, this runs with the initial assumed width and
        ' vertical orientation.
        Analyze1_MakeGroup(estMoji, isYokogaki)
    End Sub
    ''' <summary>
    ''' Builds the final groups at the given merge width and splits each into line candidates and
    ''' ink runs. It estimates the character size, merges line fragments, optionally separates ruby,
    ''' then hands over to classification and cell-building.
    ''' </summary>
    Public Sub Analyze1_MakeGroup(ByVal MeltWidth As Integer, ByVal rYokogaki As Boolean)
        isYokogaki = rYokogaki
        GroupList = MakeGroup(MeltWidth, rYokogaki)
        MakePreTateYoko(GroupList, 1)
        ' The estimate is taken before merging and is reused by every later step of this pass.
        EstSize = GetEstimatedSize(GroupList, 10)
        MeltPreTategaki(GroupList, EstSize)
        If CBool(Me.Setting.分布_ルビ巻き込み分離) Then
            SplitRubi(GroupList, EstSize)
        End If
        ' Drops small vertical groups sitting in the page band that Setting.ノンブル種類 points to.
        If Me.Setting._暫定_一文字行グループ削除 Then
            For Each Group As CGroup In GroupList
                With Group
                    ' And binds tighter than Or, so this reads: (左右下 or 中央下, with a bottom above
                    ' 10% of the height) or (左右上, with a top below 90%). Height 2000 and width 40
                    ' therefore removes a group ending above y=200 that is under 60 pixels tall.
                    If Not .bYokogaki AndAlso _
                        ((Me.Setting.ノンブル種類 = CMeTilSetting.eノンブル種類.左右下 Or Me.Setting.ノンブル種類 = CMeTilSetting.eノンブル種類.中央下) And _
                        .Rect.Bottom < Height * 0.1 Or _
                        Me.Setting.ノンブル種類 = CMeTilSetting.eノンブル種類.左右上 And .Rect.Top > Height * 0.9) AndAlso _
                        Group.Rect.Height < EstSize.Width * 1.5 Then
                        ' A None group is skipped by every later Text or Picture test but stays in
                        ' the list.
                        .GroupStatus = CGroup.eGroupStatus.None
                    End If
                End With
            Next
        End If
        Analyze2_Classified()
    End Sub
    ''' <summary>
    ''' Turns line candidates into character cells, builds the composed lines, orders the groups and
    ''' marks page and paragraph boundaries.
    ''' </summary>
    Public Sub Analyze2_Classified()
        '追加分かどうかの判断
        If CBool(Me.Setting.暫定_成立前文字分類) Then
            ' The same flag selects the New splitter below, which reads each line's TestMojiList,
            ' so the classification always runs before it.
            Classified(GroupList)
        End If
        '成立前分離
        If CBool(Me.Setting.暫定_成立前文字分類) Then
            MeltOnceTategakiNew(GroupList, EstSize)
        Else
            MeltOnceTategakiOld(GroupList, EstSize)
        End If
        '変換
        TransCompMoji(GroupList, EstSize)
        '並べ替え
        SortGroupList(GroupList, isYokogaki)
        ' AdjustGroup takes the first and last groups in list order as page head and foot, so it
        ' must follow SortGroupList.
        AdjustGroup(GroupList)
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Extracts the last run of digits in the file name without its extension, or returns -1. For
    ''' example, "page012.jpg" gives 12, "scan12b" gives 12, "cover" gives -1, and a run too long
    ''' for a Long also gives -1.
    ''' </summary>
    Public Shared Function GetFileNumber(ByVal rFilename As String) As Long
        Dim tFilename As String
        Dim tFileNumber As Long
        Dim tLength As Integer
        tFilename = Path.GetFileNameWithoutExtension(rFilename)
        ' Strips trailing non-digit characters one at a time; a name with no digits ends up empty
        ' here.
        While tFilename.Length <> 0 AndAlso Not (IsNumeric(Mid(tFilename, tFilename.Length, 1)))
            tFilename = Mid(tFilename, 1, tFilename.Length - 1)
        End While
        If tFilename.Length > 0 Then
            tLength = tFilename.Length
            ' Walks left from the last digit while the previous character is also a digit, leaving
            ' tLength at the first digit of the run.
            While tLength <> 1 AndAlso (IsNumeric(Mid(tFilename, tLength - 1, 1)))
                tLength -= 1
            End While
            tFilename = Mid(tFilename, tLength)
        End If
        If IsNumeric(tFilename) Then
            Try
                tFileNumber = CLng(tFilename)
            Catch ex As Exception
                tFileNumber = -1
            End Try
            Return tFileNumber
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Loads a bitmap as Analyze(Bitmap) does, but without analysing it. When given Nothing it
    ''' clears IsLoad and Enabled but keeps the old Image.
    ''' </summary>
    Public Function Load(ByRef srcImage As Bitmap) As Boolean
        'BitImage変換
        If Not srcImage Is Nothing Then
            If Not Image Is Nothing Then
                Image.Dispose()
            End If
            Me.Image = CType(srcImage.Clone, System.Drawing.Bitmap)
            OrignalWidth = Image.Width
            OrignalHeight = Image.Height
            Width = Image.Width : Height = Image.Height
            ToBitImage()
            '２値変換
            MakeBW(Me.Setting.モノクロしきい値上限, Me.Setting.モノクロしきい値下限, CInt(Me.Setting.モノクロ評価CH), CBool(Me.Setting.モノクロ反転), True)
            Enabled = True
            IsLoad = True
            Return True
        End If
        Enabled = False
        IsLoad = False
        Return False
    End Function
    ''' <summary>
    ''' Orders groups in reading order with a pairwise exchange over every index pair, swapping in
    ''' place. Vertical text puts groups with overlapping vertical spans right to left, and
    ''' otherwise higher first. Horizontal text puts overlapping horizontal spans top to bottom, and
    ''' otherwise left first.
    ''' </summary>
    Public Shared Sub SortGroupList(ByRef rGroupList As ArrayList, ByVal bYokogaki As Boolean)
        If rGroupList.Count <= 1 Then Exit Sub
        Dim nMoto As Integer
        Dim nSaki As Integer
        Dim SakiGroup As CGroup
        Dim MotoGroup As CGroup
        Dim SakiRect As Rectangle
        Dim MotoRect As Rectangle
        ' With one or no group there is nothing to compare, which the early exit above covers.
        For nMoto = 0 To rGroupList.Count - 2
            For nSaki = nMoto + 1 To rGroupList.Count - 1
                MotoGroup = CType(rGroupList(nMoto), CGroup)
                SakiGroup = CType(rGroupList(nSaki), CGroup)
                If bYokogaki = False Then
                    ' Projecting both rectangles onto the same 10-pixel-wide strip makes
                    ' IntersectsWith test only vertical overlap. Spans that merely touch, such as
                    ' Y 100..150 and 150..200, do not count as overlapping.
                    MotoRect = New Rectangle(0, MotoGroup.Rect.Y, 10, MotoGroup.Rect.Height)
                    SakiRect = New Rectangle(0, SakiGroup.Rect.Y, 10, SakiGroup.Rect.Height)
                    If MotoRect.IntersectsWith(SakiRect) Then
                        ' A larger X moves earlier; for example, columns at X 500 and X 100
                        ' sharing rows end up ordered 500 first.
                        If SakiGroup.Rect.X > MotoGroup.Rect.X Then
                            rGroupList(nMoto) = SakiGroup
                            rGroupList(nSaki) = MotoGroup
                        End If
                    ElseIf SakiGroup.Rect.Y < MotoGroup.Rect.Y Then
                        rGroupList(nMoto) = SakiGroup
                        rGroupList(nSaki) = MotoGroup
                    End If
                Else
                    ' Mirror of the vertical case: a 10-pixel-tall strip at Y 0 tests only
                    ' horizontal overlap.
                    MotoRect = New Rectangle(MotoGroup.Rect.X, 0, MotoGroup.Rect.Width, 10)
                    SakiRect = New Rectangle(SakiGroup.Rect.X, 0, SakiGroup.Rect.Width, 10)
                    If MotoRect.IntersectsWith(SakiRect) Then
                        If SakiGroup.Rect.Y < MotoGroup.Rect.Y Then
                            rGroupList(nMoto) = SakiGroup
                            rGroupList(nSaki) = MotoGroup
                        End If
                    ElseIf SakiGroup.Rect.X < MotoGroup.Rect.X Then
                        rGroupList(nMoto) = SakiGroup
                        rGroupList(nSaki) = MotoGroup
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sends each group to the vertical or horizontal line splitter according to its own bYokogaki
    ''' flag, so a mixed page is handled group by group.
    ''' </summary>
    Public Sub MakePreTateYoko(ByRef rPreGroup As ArrayList, Optional ByVal limit As Integer = 1)
        For Each Group As CGroup In rPreGroup
            If Not Group.bYokogaki Then
                MakePreTategaki(Group, limit)
            Else
                MakePreYokogaki(Group, limit)
            End If
        Next
    End Sub
    Public Sub MakePreTategaki(ByRef rPreGroup As ArrayList, Optional ByVal limit As Integer = 1)
        For Each Group As CGroup In rPreGroup
            MakePreTategaki(Group, limit)
        Next
    End Sub
    ''' <summary>
    ''' Splits one Text group into vertical line candidates by column projection, then splits each
    ''' line into ink runs. All three line lists are cleared first, so calling it again replaces
    ''' earlier results, and non-Text groups end up with empty lists.
    ''' </summary>
    Public Sub MakePreTategaki(ByRef curGroup As CGroup, Optional ByVal limit As Integer = 1)
        Dim nPreTate As Integer
        Dim preTate As CPreTate
        Dim PreRect As Rectangle
        With curGroup
            .PreYokogaki.Clear()
            .PreTategaki.Clear()
            .CompTategaki.Clear()
            If .GroupStatus = CGroup.eGroupStatus.Text Then
                ' Column counts stop once they exceed limit, so with limit 1 a column needs just
                ' one foreground pixel to count as ink.
                Dim liner As Long() = LinearH(.Rect, limit)
                ' With melt 0, every gap of even one empty column separates two line candidates.
                Dim rLinerList As ArrayList = GetLinearHiLo(liner, limit, 0)
                If rLinerList.Count > 0 Then
                    ' Runs are visited from the last to the first, so PreTategaki is filled from
                    ' the rightmost line leftward.
                    For nPreTate = rLinerList.Count - 1 To 0 Step -1
                        Dim rPreTat As CLoHi = CType(rLinerList(nPreTate), CLoHi)
                        ' The run offsets are relative to the group's left edge; each line keeps
                        ' the group's full height.
                        PreRect = New Rectangle(.Rect.Left + rPreTat.Lo, .Rect.Top, rPreTat.Length, .Rect.Height)
                        If PreRect.Width > 0 Then
                            preTate = New CPreTate(PreRect)
                            '成立前行を検出
                            .PreTategaki.Add(preTate)
                            ' Each maximal stretch of rows containing ink becomes one tight
                            ' rectangle in PreMojiList, ordered top to bottom.
                            ScanV(PreRect, preTate.PreMojiList, False)
                        End If
                    Next
                End If
            End If
        End With
    End Sub
    Public Sub MakePreYokogaki(ByRef rPreGroup As ArrayList, Optional ByVal limit As Integer = 1)
        For Each Group As CGroup In rPreGroup
            MakePreYokogaki(Group, limit)
        Next
    End Sub
    ''' <summary>
    ''' Horizontal mirror of MakePreTategaki: row projection gives line bands, added from the bottom
    ''' band upward, and ScanH splits each band into ink runs ordered right to left.
    ''' </summary>
    Public Sub MakePreYokogaki(ByVal curGroup As CGroup, Optional ByVal limit As Integer = 1)
        Dim nPreYoko As Integer
        Dim preYoko As CPreYoko
        Dim PreRect As Rectangle
        With curGroup
            .PreYokogaki.Clear()
            .PreTategaki.Clear()
            .CompTategaki.Clear()
            If .GroupStatus = CGroup.eGroupStatus.Text Then
                ' Row counts are capped just above limit, as in the vertical case.
                Dim liner As Long() = LinearV(.Rect, limit)
                Dim rLinerList As ArrayList = GetLinearHiLo(liner, limit, 0)
                If rLinerList.Count > 0 Then
                    For nPreYoko = rLinerList.Count - 1 To 0 Step -1
                        Dim rPreYok As CLoHi = CType(rLinerList(nPreYoko), CLoHi)
                        PreRect = New Rectangle(.Rect.Left, .Rect.Top + rPreYok.Lo, .Rect.Width, rPreYok.Length)
                        If PreRect.Height > 0 Then
                            preYoko = New CPreYoko(PreRect)
                            '成立前行を検出
                            .PreYokogaki.Add(preYoko)
                            ScanH(PreRect, preYoko.PreMojiList, False)
                        End If
                    Next
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Merges line fragments group by group. When the estimated character width or height is below
    ''' Setting.分布_無効文字幅, no usable text size exists; for example, empty histograms give size 0.
    ''' </summary>
    Public Sub MeltPreTategaki(ByRef rPreGroup As ArrayList, ByVal EstMoji As Size)
        Dim Group As CGroup
        If EstMoji.Width < Setting.分布_無効文字幅 Or EstMoji.Height < Setting.分布_無効文字幅 Then
            '元絵だった場合そのまま切り取る
            For Each Group In rPreGroup
                With Group
                    .PreTategaki.Clear()
                    .PreYokogaki.Clear()
                    .CompTategaki.Clear()
                    ' Text groups without a usable character size are kept whole as pictures, with
                    ' their line lists emptied.
                    If .GroupStatus = CGroup.eGroupStatus.Text Then
                        .GroupStatus = CGroup.eGroupStatus.Picture
                    End If
                End With
            Next
        Else
            For Each Group In rPreGroup
                MeltPreTategaki(Group, EstMoji)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Removes every line candidate whose IsVisible is False, restarting the scan from the front
    ''' after each removal because RemoveAt shifts the later indices.
    ''' </summary>
    Public Sub ReaseDustTate(ByRef rTate As ArrayList)
        Dim PreTate As CPreTate
        Dim i As Integer
        Dim isRm As Boolean = False
        Do
            isRm = False
            For i = 0 To rTate.Count - 1
                PreTate = CType(rTate(i), CPreTate)
                If Not PreTate.IsVisible Then
                    rTate.RemoveAt(i)
                    isRm = True
                    Exit For
                End If
            Next
        Loop While isRm
    End Sub
    Public Sub MeltOnceTategakiOld(ByRef rGroupList As ArrayList, ByVal EstMoji As Size)
        Dim rGroup As CGroup
        For Each rGroup In rGroupList
            MeltOnceTategakiOld(rGroup, EstMoji)
        Next
    End Sub
    ''' <summary>
    ''' Turns one vertical line's ink runs into character cells, treating each character as roughly
    ''' as tall as the line is wide (nWidth). Gaps are filled with blank cells, short runs are
    ''' merged until they reach a character's height, and cells close to three characters tall are
    ''' cut into three.
    ''' </summary>
    Public Sub MeltOnceTategakiOld(ByRef curPreTate As CPreTate)
        Dim nOnce As Integer
        Dim nWidth As Integer
        Dim NowRect As Rectangle
        Dim NowPreMojiRect As Rectangle
        Dim NextRect As Rectangle
        Dim NowTop As Integer
        Dim NowRectNull As Boolean
        With curPreTate
            ' Lines narrower than one pixel keep their previous cells.
            If .Rect.Width >= 1 Then
                nWidth = .Rect.Width
                .OnceMojiList.Clear()
                If .PreMojiList.Count > 0 Then
                    NowTop = .Rect.Top
                    ' Each run is widened to the full line width, so that only vertical positions
                    ' decide the cuts.
                    NowRect = CType(.PreMojiList(0), Rectangle)
                    NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, NowRect.Height)
                    ' The loop runs one step past the last index; the final step emits the pending
                    ' cell and exits.
                    For nOnce = 1 To .PreMojiList.Count
                        '文字幅の補正
                        Do While NowRect.Top > NowTop + nWidth * Me.Setting.分布_文字幅下限
                            ' A gap shorter than one width, but longer than the lower bound, gets
                            ' a 0.9-width blank and advances by the lower-bound fraction. With
                            ' nWidth 40, ratio 0.5, NowTop 0 and a run at 100, this emits blanks
                            ' at 0 and 40, then stops at 80.
                            If NowRect.Top - NowTop < nWidth Then
                                .OnceMojiList.Add(New COnceMoji(.Rect.Left, NowTop, .Rect.Width, CInt(nWidth * 0.9), True))
                                NowTop += nWidth * Me.Setting.分布_文字幅下限
                            Else
                                .OnceMojiList.Add(New COnceMoji(.Rect.Left, NowTop, .Rect.Width, nWidth, True))
                                NowTop += nWidth
                            End If
                        Loop
                        ' The leftover gap, smaller than the lower bound, is absorbed by moving
                        ' the run's top up to NowTop; in the example above the run now starts at
                        ' 80.
                        If NowTop < NowRect.Top Then
                            NowRect = New Rectangle(.Rect.Left, NowTop, .Rect.Width, NowRect.Bottom - NowTop)
                        End If
                        NowTop = NowRect.Top
                        ' The final cell is padded to at least one width. It is marked blank when
                        ' its ink box is smaller than Setting.ゴミしきい値; an inkless area gives a 0 by
                        ' 0 box and so is always blank when that threshold is positive.
                        If nOnce = .PreMojiList.Count Then
                            If NowRect.Height < nWidth Then
                                NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, nWidth)
                            Else
                                NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, NowRect.Height)
                            End If
                            NowPreMojiRect = GetMinRect(NowRect)
                            NowRectNull = (NowPreMojiRect.Width + NowPreMojiRect.Height < Me.Setting.ゴミしきい値)
                            .OnceMojiList.Add(New COnceMoji(NowRect, NowRectNull))
                            Exit For
                        End If
                        NextRect = CType(.PreMojiList(nOnce), Rectangle)
                        NextRect = New Rectangle(.Rect.Left, NextRect.Top, .Rect.Width, NextRect.Height)
                        ' A run shorter than one width is stretched down either to the next run's
                        ' top or by one full width, whichever is less.
                        If NowRect.Height < nWidth Then
                            If NextRect.Top - NowRect.Top <= nWidth Then
                                NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, NextRect.Top - NowRect.Top)
                            Else
                                NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, nWidth)
                            End If
                        End If
                        ' The cell is closed when it is taller than a width, or when it passes the
                        ' lower bound and joining the next run would overshoot a width.
                        ' Setting.暫定_上下文字判定 also closes it when the next run starts more than a
                        ' width below. Otherwise the two are merged.
                        If NowRect.Height > nWidth Or _
                            (NowRect.Height > nWidth * Me.Setting.分布_文字幅下限 _
                             And (NextRect.Bottom - NowRect.Top > nWidth Or IIf(CBool(Me.Setting.暫定_上下文字判定), NextRect.Top - NowRect.Top > nWidth, False))) Then
                            ' Example with nWidth 40 and ratio 0.5: a cell 100..125 with the next
                            ' run at 125..150 is 25 tall, over 20, and joining would reach 50 >
                            ' 40, so it closes.
                            .OnceMojiList.Add(New COnceMoji(NowRect, False))
                            NowTop = NowRect.Bottom
                            NowRect = NextRect
                        Else
                            ' Merging keeps the cell's top and extends it to the next run's
                            ' bottom; the combined cell is tested again on the next step.
                            NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, NextRect.Bottom - NowRect.Top)
                        End If
                    Next
                End If
            End If
        End With
        ' Repeats whole passes until one pass splits nothing. Each pass builds a new list from the
        ' current cells.
        If Me.Setting.暫定_３融合分離 AndAlso curPreTate.OnceMojiList.Count > 2 Then
            '３文字を融合した文字を分離する
            '前後の文字が確定している場合とする
            Dim bRetry As Boolean
            Dim rOnceMojiList As ArrayList
            Dim rOnceMoji As COnceMoji
            Dim rOnceNextMoji As COnceMoji
            Dim DivMoji As Integer
            Do
                bRetry = False
                rOnceMojiList = New ArrayList
                ' nOnce is also advanced inside the loop when a pair of cells is consumed
                ' together.
                For nOnce = 0 To curPreTate.OnceMojiList.Count - 1
                    rOnceMoji = CType(curPreTate.OnceMojiList(nOnce), COnceMoji)
                    '融合している文字を見つける
                    If Not rOnceMoji.IsNull AndAlso Math.Abs(rOnceMoji.Rect.Height - nWidth * 3) < nWidth * 0.25 Then
                        ' A cell whose height is within a quarter width of three widths is cut
                        ' into three equal cells; with nWidth 40, a height of 115 gives cells of
                        ' 38, 38 and 39 pixels (the last takes the remainder).
                        DivMoji = rOnceMoji.Rect.Height \ 3
                        rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top, rOnceMoji.Rect.Width, DivMoji, False))
                        rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top + DivMoji, rOnceMoji.Rect.Width, DivMoji, False))
                        rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top + DivMoji * 2, rOnceMoji.Rect.Width, rOnceMoji.Rect.Height - DivMoji * 2, False))
                        bRetry = True
                    Else
                        rOnceNextMoji = Nothing
                        '次の文字を取得し確定確認をする
                        If nOnce < curPreTate.OnceMojiList.Count - 1 Then
                            rOnceNextMoji = CType(curPreTate.OnceMojiList(nOnce + 1), COnceMoji)
                        End If
                        ' Pairs are re-cut only on a pass with no split yet, when both cells hold
                        ' ink and the gap between them is at most half a width.
                        If bRetry = False AndAlso Not rOnceMoji.IsNull AndAlso Not rOnceNextMoji Is Nothing AndAlso rOnceNextMoji.Rect.Top - rOnceMoji.Rect.Bottom <= nWidth * 0.5 Then
                            '前後の文字が続いていないか前の文字が空白の場合は処理をしない
                            Dim rBetweenDot As Integer = rOnceNextMoji.Rect.Bottom - rOnceMoji.Rect.Top
                            '結合して３文字座標になる場合
                            If Not rOnceNextMoji.IsNull AndAlso Math.Abs(rBetweenDot - nWidth * 3) < nWidth * 0.25 Then
                                '前後の文字間３文字が含まれると思われる
                                DivMoji = rBetweenDot \ 3
                                rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top, rOnceMoji.Rect.Width, DivMoji, False))
                                rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top + DivMoji, rOnceMoji.Rect.Width, DivMoji, False))
                                rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top + DivMoji * 2, rOnceMoji.Rect.Width, rBetweenDot - DivMoji * 2, False))
                                bRetry = True
                                ' The second cell of the pair is covered by the three new cells,
                                ' so it is skipped.
                                nOnce += 1
                            Else
                                rOnceMojiList.Add(rOnceMoji)
                            End If
                        Else
                            rOnceMojiList.Add(rOnceMoji)
                        End If
                    End If
                Next
                ' Clear empties the old list object before it is replaced, so any other holder of
                ' that list sees it empty.
                curPreTate.OnceMojiList.Clear()
                curPreTate.OnceMojiList = rOnceMojiList
            Loop While bRetry
        End If
    End Sub
    ''' <summary>
    ''' Runs per-line classification on every group in the list.
    ''' </summary>
    Public Sub Classified(ByRef rGroupList As ArrayList)
        Dim curGroup As CGroup
        For Each curGroup In rGroupList
            Classified(curGroup)
        Next
    End Sub

    Public Sub Classified(ByRef curGroup As CGroup)
        With curGroup
            ' Only the vertical lines of Text groups are classified; horizontal lines and other
            ' groups are left as they are.
            If .GroupStatus = CGroup.eGroupStatus.Text Then
                Dim curPreTate As CPreTate
                For Each curPreTate In .PreTategaki
                    Classified(curPreTate)
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the classification-driven cell splitter on every group.
    ''' </summary>
    Public Sub MeltOnceTategakiNew(ByRef rGroupList As ArrayList, ByVal EstMoji As Size)
        Dim rGroup As CGroup
        For Each rGroup In rGroupList
            MeltOnceTategakiNew(rGroup, EstMoji)
        Next
    End Sub
    ''' <summary>
    ''' Same cell-building as MeltOnceTategakiOld, but driven by TestMojiList from classification.
    ''' Stretching and the overshoot test use Setting.分布_文字幅上限 times the width, and two consecutive
    ''' Fixed candidates always close a cell.
    ''' </summary>
    Public Sub MeltOnceTategakiNew(ByRef curPreTate As CPreTate)
        Dim nOnce As Integer
        Dim nWidth As Integer
        Dim LastTestMoji As CTestMoji
        Dim NowRect As Rectangle
        Dim NowTestMoji As CTestMoji
        Dim NowPreMojiRect As Rectangle
        Dim NextRect As Rectangle
        Dim NowTop As Integer
        Dim NowRectNull As Boolean
        With curPreTate
            If .Rect.Width >= 1 Then
                nWidth = .Rect.Width
                .OnceMojiList.Clear()
                ' A line with no test candidates keeps an empty OnceMojiList.
                If .TestMojiList.Count > 0 Then
                    NowTop = .Rect.Top
                    LastTestMoji = CType(.TestMojiList(0), CTestMoji)
                    ' Unlike the Old splitter, the first candidate keeps its own left and width;
                    ' later candidates are widened to the line.
                    NowRect = LastTestMoji.Rect
                    For nOnce = 1 To .TestMojiList.Count
                        '文字幅の補正
                        Do While NowRect.Top > NowTop + nWidth * Me.Setting.分布_文字幅下限
                            If NowRect.Top - NowTop < nWidth Then
                                .OnceMojiList.Add(New COnceMoji(.Rect.Left, NowTop, .Rect.Width, CInt(nWidth * 0.9), True))
                                NowTop += nWidth * Me.Setting.分布_文字幅下限
                            Else
                                .OnceMojiList.Add(New COnceMoji(.Rect.Left, NowTop, .Rect.Width, nWidth, True))
                                NowTop += nWidth
                            End If
                        Loop
                        If NowTop < NowRect.Top Then
                            NowRect = New Rectangle(.Rect.Left, NowTop, .Rect.Width, NowRect.Bottom - NowTop)
                        End If
                        NowTop = NowRect.Top
                        ' The final step pads, measures the ink box and marks the blank cell as in
                        ' the Old splitter.
                        If nOnce = .TestMojiList.Count Then
                            If NowRect.Height < nWidth Then
                                NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, nWidth)
                            Else
                                NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, NowRect.Height)
                            End If
                            NowPreMojiRect = GetMinRect(NowRect)
                            NowRectNull = (NowPreMojiRect.Width + NowPreMojiRect.Height < Me.Setting.ゴミしきい値)

                            .OnceMojiList.Add(New COnceMoji(NowRect, NowRectNull))
                            Exit For
                        End If
                        NowTestMoji = CType(.TestMojiList(nOnce), CTestMoji)
                        NextRect = NowTestMoji.Rect
                        NextRect = New Rectangle(.Rect.Left, NextRect.Top, .Rect.Width, NextRect.Height)
                        ' With nWidth 40 and an upper ratio of 1.2, a short candidate stretches to
                        ' the next top only when that top is within 48 pixels, and otherwise to
                        ' exactly 48.
                        If NowRect.Height < nWidth * Me.Setting.分布_文字幅上限 Then
                            If NextRect.Top - NowRect.Top <= nWidth * Me.Setting.分布_文字幅上限 Then
                                NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, NextRect.Top - NowRect.Top)
                            Else
                                NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, CInt(nWidth * Me.Setting.分布_文字幅上限))
                            End If
                        End If
                        ' Fixed followed by Fixed closes the cell whatever its height; otherwise
                        ' the height rules of the Old splitter apply, with the upper ratio.
                        If (LastTestMoji.TestStatus = CTestMoji.eTestStatus.Fixed And NowTestMoji.TestStatus = CTestMoji.eTestStatus.Fixed) OrElse _
                            NowRect.Height > nWidth OrElse (NowRect.Height > nWidth * Me.Setting.分布_文字幅下限 _
                             And NextRect.Bottom - NowRect.Top > nWidth * Me.Setting.分布_文字幅上限) Then
                            .OnceMojiList.Add(New COnceMoji(NowRect, False))
                            NowTop = NowRect.Bottom
                            ' LastTestMoji only moves when a cell is closed, so a merged cell
                            ' takes the status of its first candidate.
                            LastTestMoji = NowTestMoji
                            NowRect = NextRect
                        Else
                            NowRect = New Rectangle(.Rect.Left, NowRect.Top, .Rect.Width, NextRect.Bottom - NowRect.Top)
                        End If
                    Next
                End If
            End If
        End With
        ' Three-character splitting identical to MeltOnceTategakiOld, repeated until a pass splits
        ' nothing.
        If Me.Setting.暫定_３融合分離 AndAlso curPreTate.OnceMojiList.Count > 2 Then
            '３文字を融合した文字を分離する
            '前後の文字が確定している場合とする
            Dim bRetry As Boolean
            Dim rOnceMojiList As ArrayList
            Dim rOnceMoji As COnceMoji
            Dim rOnceNextMoji As COnceMoji
            Dim DivMoji As Integer
            Do
                bRetry = False
                rOnceMojiList = New ArrayList
                For nOnce = 0 To curPreTate.OnceMojiList.Count - 1
                    rOnceMoji = CType(curPreTate.OnceMojiList(nOnce), COnceMoji)
                    '融合している文字を見つける
                    If Not rOnceMoji.IsNull AndAlso Math.Abs(rOnceMoji.Rect.Height - nWidth * 3) < nWidth * 0.25 Then
                        DivMoji = rOnceMoji.Rect.Height \ 3
                        rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top, rOnceMoji.Rect.Width, DivMoji, False))
                        rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top + DivMoji, rOnceMoji.Rect.Width, DivMoji, False))
                        rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top + DivMoji * 2, rOnceMoji.Rect.Width, rOnceMoji.Rect.Height - DivMoji * 2, False))
                        bRetry = True
                    Else
                        rOnceNextMoji = Nothing
                        '次の文字を取得し確定確認をする
                        If nOnce < curPreTate.OnceMojiList.Count - 1 Then
                            rOnceNextMoji = CType(curPreTate.OnceMojiList(nOnce + 1), COnceMoji)
                        End If
                        If bRetry = False AndAlso Not rOnceMoji.IsNull AndAlso Not rOnceNextMoji Is Nothing AndAlso rOnceNextMoji.Rect.Top - rOnceMoji.Rect.Bottom <= nWidth * 0.5 Then
                            '前後の文字が続いていないか前の文字が空白の場合は処理をしない
                            Dim rBetweenDot As Integer = rOnceNextMoji.Rect.Bottom - rOnceMoji.Rect.Top
                            '結合して３文字座標になる場合
                            If Not rOnceNextMoji.IsNull AndAlso Math.Abs(rBetweenDot - nWidth * 3) < nWidth * 0.25 Then
                                '前後の文字間３文字が含まれると思われる
                                DivMoji = rBetweenDot \ 3
                                rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top, rOnceMoji.Rect.Width, DivMoji, False))
                                rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top + DivMoji, rOnceMoji.Rect.Width, DivMoji, False))
                                rOnceMojiList.Add(New COnceMoji(rOnceMoji.Rect.Left, rOnceMoji.Rect.Top + DivMoji * 2, rOnceMoji.Rect.Width, rBetweenDot - DivMoji * 2, False))
                                bRetry = True
                                nOnce += 1
                            Else
                                rOnceMojiList.Add(rOnceMoji)
                            End If
                        Else
                            rOnceMojiList.Add(rOnceMoji)
                        End If
                    End If
                Next
                curPreTate.OnceMojiList.Clear()
                curPreTate.OnceMojiList = rOnceMojiList
            Loop While bRetry
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds every group's CompTategaki. Text groups get composed lines at a per-group character
    ''' width, Picture groups become one picture entry, and Nombre groups may have their rectangle
    ''' tightened.
    ''' </summary>
    Public Sub TransCompMoji(ByRef rGroupList As ArrayList, ByVal EstMoji As Size)
        Dim rGroup As CGroup
        Dim nMojiWidth As Integer
        For Each rGroup In rGroupList
            With rGroup
                .CompTategaki = New ArrayList
                Select Case .GroupStatus
                    Case CGroup.eGroupStatus.Text
                        ' The per-group estimate ignores extents below 0.8 times the page width
                        ' and never falls below the page width; with page width 40, a group
                        ' estimate of 36 becomes 40.
                        nMojiWidth = GetEstimatedSize(rGroup, CInt(EstMoji.Width * 0.8)).Width
                        If nMojiWidth < EstMoji.Width Then nMojiWidth = EstMoji.Width
                        TransCompMoji(rGroup, nMojiWidth)
                        If Me.Setting._暫定_一文字行グループ削除 Then
                            ' Same band test as in Analyze1_MakeGroup, but here the group is
                            ' dropped when its longest composed line holds at most two non-blank
                            ' characters.
                            If Not .bYokogaki AndAlso _
                                ((Me.Setting.ノンブル種類 = CMeTilSetting.eノンブル種類.左右下 Or Me.Setting.ノンブル種類 = CMeTilSetting.eノンブル種類.中央下) And _
                                .Rect.Bottom < Height * 0.1 Or _
                                Me.Setting.ノンブル種類 = CMeTilSetting.eノンブル種類.左右上 And .Rect.Top > Height * 0.9) Then
                                ' mojis ends as the largest count of non-blank characters in any
                                ' one composed line of the group.
                                Dim mojis As Integer = 0
                                Dim NowMoji As Integer
                                For Each CompTategaki As CCompTate In .CompTategaki
                                    NowMoji = 0
                                    For Each CompMoji As CCompMoji In CompTategaki.MojiList
                                        If Not CompMoji.IsNull Then NowMoji += 1
                                    Next
                                    If mojis < NowMoji Then mojis = NowMoji
                                Next
                                If mojis <= 2 Then
                                    .GroupStatus = CGroup.eGroupStatus.None
                                End If
                            End If
                        End If
                    Case CGroup.eGroupStatus.Picture
                        ' The picture entry covers only the inked part of the group rectangle, as
                        ' found by GetMinRect.
                        Dim CompTategaki As CCompTate = New CCompTate(GetMinRect(.Rect), 0)
                        CompTategaki.IsPicture = True : CompTategaki.IsDown = False
                        .CompTategaki.Add(CompTategaki)
                    Case CGroup.eGroupStatus.Nombre
                        ' ScanV returns ink runs top to bottom; when it finds more than one, the
                        ' group rectangle shrinks to the topmost run before being widened by 2
                        ' pixels on each side.
                        If Me.Setting._暫定_ノンブル再調整 Then
                            Dim tMoji As ArrayList = New ArrayList
                            ScanV(.Rect, tMoji, False)
                            If tMoji.Count > 1 Then .Rect = CType(tMoji(0), Rectangle)
                            .Rect.Inflate(2, 2)
                        End If
                End Select
            End With
        Next
    End Sub
    ''' <summary>
    ''' Marks where the page and its paragraphs start and end, walking Text and Picture groups in
    ''' list order. Groups that are None or Nombre are ignored throughout.
    ''' </summary>
    Public Sub AdjustGroup(ByRef rGroupList As ArrayList)
        Dim FirstGroup As CGroup = Nothing
        Dim EndGroup As CGroup = Nothing
        Dim rGroup As CGroup
        For Each rGroup In rGroupList
            If rGroup.GroupStatus = CGroup.eGroupStatus.Picture Or rGroup.GroupStatus = CGroup.eGroupStatus.Text Then
                If FirstGroup Is Nothing Then
                    FirstGroup = rGroup
                End If
                EndGroup = rGroup
            End If
        Next
        ' A page with no Text or Picture group gets no marks.
        If FirstGroup Is Nothing Then Exit Sub
        Dim rCompTate As CCompTate
        Dim rCompTateEnd As CCompTate
        ' With Width 1000, the first group's first line is the page head only if that group's
        ' right edge is left of x=750.
        If FirstGroup.Rect.Right < Me.Width * 0.75 And FirstGroup.CompTategaki.Count > 0 Then
            rCompTate = CType(FirstGroup.CompTategaki(0), CCompTate)
            rCompTate.IsHead = True : rCompTate.IsPageHead = True
        End If
        ' The last group's last line is the page foot only if that group's left edge is right of a
        ' quarter of the width.
        If EndGroup.Rect.Left > Me.Width * 0.25 And EndGroup.CompTategaki.Count > 0 Then
            rCompTate = CType(EndGroup.CompTategaki(EndGroup.CompTategaki.Count - 1), CCompTate)
            rCompTate.IsFoot = True : rCompTate.IsPageFoot = True
        End If
        Dim NowGroup As CGroup
        Dim LastGroup As CGroup = Nothing
        For Each Group As CGroup In rGroupList
            NowGroup = Group
            If NowGroup.GroupStatus = CGroup.eGroupStatus.Picture Or NowGroup.GroupStatus = CGroup.eGroupStatus.Text Then
                ' The first group's head was already decided above, so the loop never re-marks it.
                If NowGroup IsNot FirstGroup And NowGroup.CompTategaki.Count > 0 Then
                    If LastGroup Is Nothing OrElse LastGroup.Rect.Bottom >= NowGroup.Rect.Top Then
                        rCompTate = CType(NowGroup.CompTategaki(0), CCompTate)
                        rCompTate.IsHead = True
                    End If
                End If
                If Not LastGroup Is Nothing AndAlso LastGroup.CompTategaki.Count > 0 Then
                    ' When the previous group extends down to or past the current group's top, the
                    ' two are treated as adjoining, so the previous group's last line gets a foot
                    ' mark and a line break.
                    If LastGroup.Rect.Bottom >= NowGroup.Rect.Top Then
                        rCompTateEnd = CType(LastGroup.CompTategaki(LastGroup.CompTategaki.Count - 1), CCompTate)
                        rCompTateEnd.IsFoot = True : rCompTateEnd.IsAddCr = True
                    End If
                End If
                ' LastGroup only ever holds Text or Picture groups, so skipped groups never break
                ' adjacency.
                LastGroup = NowGroup
            End If
        Next
    End Sub
    ''' <summary>
    ''' Estimates the typical character width and height over all groups from 200-bin histograms,
    ''' with bins 0 to 199. Composed vertical lines add their character sizes; otherwise ink-run
    ''' widths and the top-to-top pitch of vertical lines are used, and for horizontal lines run
    ''' heights and the left-to-left pitch.
    ''' </summary>
    Public Function GetEstimatedSize(ByRef rPreGroup As ArrayList, ByVal Limit As Integer) As Size
        Dim rGroup As CGroup
        Dim preTate As CPreTate
        Dim preYoko As CPreYoko
        Dim nPreMoji As Integer
        Dim LastMojiRect As Rectangle
        Dim NowMojiRect As Rectangle
        ' Values above 199 are never counted, so a size estimate can never exceed 199.
        Dim nWidthHist(199) As Integer
        Dim nHeightHist(199) As Integer
        Dim compTate As CCompTate
        Dim compMoji As CCompMoji
        Dim nHeight As Integer
        Dim nWidth As Integer
        For Each rGroup In rPreGroup
            If Not rGroup.bYokogaki Then
                ' Groups that already have composed lines are measured from those, not from raw
                ' ink runs.
                If rGroup.CompTategaki.Count > 0 Then
                    For Each compTate In rGroup.CompTategaki
                        For Each compMoji In compTate.MojiList
                            If compMoji.Rect.Height <= 199 AndAlso compMoji.Rect.Height > 0 Then
                                nHeightHist(compMoji.Rect.Height) += 1
                            End If
                            If compMoji.Rect.Width <= 199 AndAlso compMoji.Rect.Width > 0 Then
                                nWidthHist(compMoji.Rect.Width) += 1
                            End If
                        Next
                    Next
                Else
                    ' Lines with a single ink run have no pitch and are skipped.
                    For Each preTate In rGroup.PreTategaki
                        If preTate.PreMojiList.Count > 1 Then
                            LastMojiRect = CType(preTate.PreMojiList(0), Rectangle)
                            If LastMojiRect.Width <= 199 Then nWidthHist(LastMojiRect.Width) += 1
                            For nPreMoji = 1 To preTate.PreMojiList.Count - 1
                                NowMojiRect = CType(preTate.PreMojiList(nPreMoji), Rectangle)
                                ' The pitch from one run's top to the next run's top serves as the
                                ' height of one character cell.
                                nHeight = NowMojiRect.Top - LastMojiRect.Top
                                If nHeight <= 199 Then nHeightHist(nHeight) += 1
                                LastMojiRect = NowMojiRect
                                If LastMojiRect.Width <= 199 AndAlso LastMojiRect.Width > 0 Then nWidthHist(LastMojiRect.Width) += 1
                            Next
                        End If
                    Next
                End If
            Else
                For Each preYoko In rGroup.PreYokogaki
                    If preYoko.PreMojiList.Count > 1 Then
                        LastMojiRect = CType(preYoko.PreMojiList(0), Rectangle)
                        If LastMojiRect.Height <= 199 Then nHeightHist(LastMojiRect.Height) += 1
                        For nPreMoji = 1 To preYoko.PreMojiList.Count - 1
                            NowMojiRect = CType(preYoko.PreMojiList(nPreMoji), Rectangle)
                            ' ScanH lists runs right to left, so the previous left minus the
                            ' current left is a positive pitch.
                            nWidth = LastMojiRect.Left - NowMojiRect.Left
                            If nWidth <= 199 Then nWidthHist(nWidth) += 1
                            LastMojiRect = NowMojiRect
                            If LastMojiRect.Height <= 199 AndAlso LastMojiRect.Height > 0 Then nHeightHist(LastMojiRect.Height) += 1
                        Next
                    End If
                Next
            End If
        Next
        Dim MaxWidth As Integer = 0
        Dim MaxBetween As Integer = 0
        ' Bins below Limit are ignored when finding the mode, which keeps specks and ruby out of
        ' the width.
        For nPreMoji = Limit To 199
            If nWidthHist(nPreMoji) > MaxBetween Then
                MaxWidth = nPreMoji
                MaxBetween = nWidthHist(nPreMoji)
            End If
        Next
        Dim SeconWidth As Integer = 0
        Dim SeconBetween As Integer = 0
        For nPreMoji = MaxWidth + 1 To 199
            If nWidthHist(nPreMoji) > SeconBetween Then
                SeconWidth = nPreMoji
                SeconBetween = nWidthHist(nPreMoji)
            End If
        Next
        ' A later peak with more than half the mode's count replaces it. A count of zero makes
        ' this 0 / 0, which is NaN in Double division, so the test fails and the mode stays 0.
        If SeconBetween / MaxBetween > 0.5 Then MaxWidth = SeconWidth
        ' The estimate then climbs through adjacent non-empty bins; for counts 40:20, 41:12, 42:3,
        ' 43:0, the mode 40 gives way to 41 and then 42.
        For nPreMoji = MaxWidth + 1 To 199
            If nWidthHist(nPreMoji) <= 0 Then Exit For
            MaxWidth = nPreMoji
        Next
        '↑横の大きさ↓縦の大きさ
        Dim MaxHeight As Integer = 0
        Dim MaxHeightBetween As Integer = 0
        ' The height uses the same mode, second-peak and climb rules as the width.
        For nPreMoji = Limit To 199
            If nHeightHist(nPreMoji) > MaxHeightBetween Then
                MaxHeight = nPreMoji
                MaxHeightBetween = nHeightHist(nPreMoji)
            End If
        Next
        Dim SeconHeight As Integer = 0
        Dim SeconHeightBetween As Integer = 0
        For nPreMoji = MaxHeight + 1 To 199
            If nHeightHist(nPreMoji) > SeconHeightBetween Then
                SeconHeight = nPreMoji
                SeconHeightBetween = nHeightHist(nPreMoji)
            End If
        Next
        If SeconHeightBetween / MaxHeightBetween > 0.5 Then MaxHeight = SeconHeight
        For nPreMoji = MaxHeight + 1 To 199
            If nHeightHist(nPreMoji) <= 0 Then Exit For
            MaxHeight = nPreMoji
        Next
        Return New Size(MaxWidth, MaxHeight)
    End Function
    ''' <summary>
    ''' Per-group estimate that returns the typical extent across the line and the typical pitch
    ''' along it. For vertical lines these are Width and Height respectively; for horizontal lines
    ''' the two histograms swap roles, so Width is the pitch and Height the extent.
    ''' </summary>
    Public Function GetEstimatedSize(ByRef curGroup As CGroup, ByVal Limit As Integer) As Size
        Dim nPreMoji As Integer
        Dim LastMojiRect As Rectangle
        Dim NowMojiRect As Rectangle
        Dim nHeightHist(199) As Integer
        Dim nWidthHist(199) As Integer
        Dim preTate As CPreTate
        Dim nHeight As Integer
        Dim nWidth As Integer
        Dim preYoko As CPreYoko
        Dim nExtent As Integer
        If Not curGroup.bYokogaki Then
            For Each preTate In curGroup.PreTategaki
                If preTate.PreMojiList.Count > 1 Then
                    LastMojiRect = CType(preTate.PreMojiList(0), Rectangle)
                    ' The extent is measured from the line's left edge to the run's right edge;
                    ' with the line at x 100 and a run ending at 140, it is 40.
                    nExtent = LastMojiRect.Right - preTate.Rect.Left
                    ' Runs narrower than half of Limit do not count toward the extent, and only
                    ' extents above Limit are counted.
                    If LastMojiRect.Width < Limit * 0.5 Then nExtent = 0
                    If nExtent <= 199 And nExtent > Limit Then nWidthHist(nExtent) += 1
                    For nPreMoji = 1 To preTate.PreMojiList.Count - 1
                        NowMojiRect = CType(preTate.PreMojiList(nPreMoji), Rectangle)
                        nHeight = NowMojiRect.Top - LastMojiRect.Top
                        If nHeight <= 199 Then nHeightHist(nHeight) += 1
                        LastMojiRect = NowMojiRect
                        nExtent = LastMojiRect.Right - preTate.Rect.Left
                        If LastMojiRect.Width < Limit * 0.5 Then nExtent = 0
                        If nExtent <= 199 And nExtent > Limit Then nWidthHist(nExtent) += 1
                    Next
                End If
            Next
        Else
            For Each preYoko In curGroup.PreYokogaki
                If preYoko.PreMojiList.Count > 1 Then
                    LastMojiRect = CType(preYoko.PreMojiList(0), Rectangle)
                    ' For horizontal lines the extent runs from the line's top to the run's
                    ' bottom.
                    nExtent = LastMojiRect.Bottom - preYoko.Rect.Top
                    If LastMojiRect.Height < Limit * 0.5 Then nExtent = 0
                    If nExtent <= 199 And nExtent > Limit Then nHeightHist(nExtent) += 1
                    For nPreMoji = 1 To preYoko.PreMojiList.Count - 1
                        NowMojiRect = CType(preYoko.PreMojiList(nPreMoji), Rectangle)
                        ' The right-to-left order of ScanH makes the previous left minus the
                        ' current left positive.
                        nWidth = LastMojiRect.Left - NowMojiRect.Left
                        If nWidth <= 199 Then nWidthHist(nWidth) += 1
                        LastMojiRect = NowMojiRect
                        nExtent = LastMojiRect.Bottom - preYoko.Rect.Top
                        If LastMojiRect.Height < Limit * 0.5 Then nExtent = 0
                        If nExtent <= 199 And nExtent > Limit Then nHeightHist(nExtent) += 1
                    Next
                End If
            Next
        End If
        '↑-文字本文-----------------------------------------------↓-文字の高さ-
        Dim MaxWidth As Integer = 0
        ' Extent mode taken from Limit upward, with the same more-than-half second-peak rule as
        ' the list overload but without the climb.
        Dim MaxBetween As Integer = 0
        For nPreMoji = Limit To 199
            If nWidthHist(nPreMoji) > MaxBetween Then
                MaxWidth = nPreMoji
                MaxBetween = nWidthHist(nPreMoji)
            End If
        Next
        Dim SeconWidth As Integer = 0
        Dim SeconBetween As Integer = 0
        For nPreMoji = MaxWidth + 1 To 199
            If nWidthHist(nPreMoji) > SeconBetween Then
                SeconWidth = nPreMoji
                SeconBetween = nWidthHist(nPreMoji)
            End If
        Next
        If SeconBetween / MaxBetween > 0.5 Then MaxWidth = SeconWidth
        ' The pitch mode is taken from bin 1, so Limit does not filter pitches.
        Dim MaxHeight As Integer = 0
        Dim MaxHeightBetween As Integer = 0
        For nPreMoji = 1 To 199
            If nHeightHist(nPreMoji) > MaxHeightBetween Then
                MaxHeight = nPreMoji
                MaxHeightBetween = nHeightHist(nPreMoji)
            End If
        Next
        Dim SeconHeight As Integer = 0
        Dim SeconHeightBetween As Integer = 0
        For nPreMoji = MaxHeight + 1 To 199
            If nHeightHist(nPreMoji) > SeconHeightBetween Then
                SeconHeight = nPreMoji
                SeconHeightBetween = nHeightHist(nPreMoji)
            End If
        Next
        ' Any non-empty bin above the pitch mode replaces it, however small its count.
        If SeconHeightBetween > 0 Then MaxHeight = SeconHeight
        Return New Size(MaxWidth, MaxHeight)
    End Function
    ''' <summary>
    ''' Straightens the working image when the measured tilt lies within the correction range. It
    ''' returns Role after rotating, None when a tilt was measured but was not used, and Err when
    ''' nothing was measurable and no rotation happened.
    ''' </summary>
    Public Function ImageRole(ByRef rPreGroup As ArrayList) As eRoleReturn

        ' GetCenterAngle also refreshes Angle and bAngle, so the return value below reflects this
        ' measurement.
        Dim rAngle As Single = GetCenterAngle(rPreGroup)
        ' With no measurable line the angle is 0, which falls below any positive lower bound and
        ' so ends in Err.
        If Math.Abs(rAngle) < Setting.傾き補正下限 OrElse Math.Abs(rAngle) > Setting.傾き補正上限 Then
            If bAngle Then Return eRoleReturn.None Else Return eRoleReturn.Err
        Else
            ' A same-size canvas cleared to white means corners rotated in from outside the page
            ' come out white, and content rotated past the edges is lost.
            Dim bmp As System.Drawing.Bitmap = _
                New System.Drawing.Bitmap(Width, Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

            Dim g As System.Drawing.Graphics
            g = System.Drawing.Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Dim saveMat As System.Drawing.Drawing2D.Matrix
            saveMat = g.Transform
            Dim mat As New System.Drawing.Drawing2D.Matrix()
            Dim rctr As New PointF(CType((Width / 2), Single), CType((Height / 2), Single))
            ' グラフィック要素情報をリセットする
            g.ResetTransform()
            ' Rotates about the image centre by the measured angle in degrees.
            mat.RotateAt(rAngle, rctr, MatrixOrder.Append)
            g.Transform = mat
            g.DrawImage(Image, 0, 0)
            mat.Dispose()
            g.Transform = saveMat
            g.Dispose()
            ' The old bitmap is disposed only after drawing from it, and the rotated one becomes
            ' Image.
            Image.Dispose()
            Image = bmp
            ' Colour status, BitImage and BW are all rebuilt from the rotated pixels; the stored
            ' levels are not recalculated on this path.
            PageStatus = IsColor(Image) : ToBitImage()
            MakeBW(Setting.モノクロしきい値上限, Setting.モノクロしきい値下限, CInt(Setting.モノクロ評価CH), CBool(Setting.モノクロ反転), True)
            Enabled = True
            Return eRoleReturn.Role
        End If
    End Function
    ''' <summary>
    ''' Returns a new rotated copy at −rAngle degrees using the chosen interpolation; Image,
    ''' BitImage and BW are left untouched, and the caller owns the result.
    ''' </summary>
    Public Function ImageRole(ByVal rAngle As Double, ByVal r補間法 As CMeTilSetting.e補間法) As Bitmap
        Dim bmp As System.Drawing.Bitmap = _
            New System.Drawing.Bitmap(Width, Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        Dim g As System.Drawing.Graphics
        g = System.Drawing.Graphics.FromImage(bmp)
        g.Clear(Color.White)
        Dim saveMat As System.Drawing.Drawing2D.Matrix
        saveMat = g.Transform
        Dim mat As New System.Drawing.Drawing2D.Matrix()
        g.ResetTransform()
        Dim rctr As New PointF(CType((Width / 2), Single), CType((Height / 2), Single))
        mat.RotateAt(CSng(-rAngle), rctr, MatrixOrder.Append)
        g.Transform = mat
        g.InterpolationMode = CMeTilSetting.GetInterpolationMode(r補間法)
        g.DrawImage(Image, 0, 0)
        ' Interpolation is reset before the Graphics object is released.
        g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Default
        mat.Dispose()
        g.Transform = saveMat
        g.Dispose()
        Return bmp
    End Function
    ''' <summary>
    ''' Iterative thinning of one rectangle of BW. Each pass deletes foreground pixels away from the
    ''' rectangle's border whose neighbourhood keeps a single connected ring, and passes repeat
    ''' until none is deleted. tmp holds the previous pass and out the pass being built.
    ''' </summary>
    Private Function thinning4(ByVal rect As Rectangle) As Boolean()
        Dim tmp(rect.Width - 1, rect.Height - 1) As Integer
        Dim out(rect.Width - 1, rect.Height - 1) As Integer
        Dim n(9) As Integer
        Dim an(9) As Integer
        Dim cnt As Integer = 1
        Dim i As Integer = 0
        Dim m As Integer
        Dim l As Integer
        Dim rBW() As Boolean
        Dim x As Integer
        Dim y As Integer
        ' Copies the rectangle into 0/1 grids indexed from the rectangle's corner.
        For m = 0 To rect.Height - 1  ' 2値を読み込む
            For l = 0 To rect.Width - 1
                x = rect.Left + l : y = rect.Top + m
                tmp(l, m) = IIf(BW(x + y * Width), 1, 0)
                out(l, m) = tmp(l, m)
            Next
        Next
        ' cnt counts the pixels deleted in a pass; a pass with no deletion ends the loop.
        While (cnt)  ' 更新ピクセルがなくなるまで
            cnt = 0 : i += 1
            ' The outer row and column of the rectangle are never tested, so border pixels always
            ' survive.
            For m = 1 To rect.Height - 2
                For l = 1 To rect.Width - 2  ' 外枠の画素を削除せず残す処理
                    If tmp(l, m) = 1 Then
                        ' Neighbours are numbered from the right pixel going counter-clockwise:
                        ' upper right, up, upper left, left, lower left, down and lower right.
                        n(0) = tmp(l + 1, m) : n(1) = tmp(l + 1, m - 1) : n(2) = tmp(l, m - 1) ' ８近傍の状態
                        n(3) = tmp(l - 1, m - 1) : n(4) = tmp(l - 1, m) : n(5) = tmp(l - 1, m + 1)
                        n(6) = tmp(l, m + 1) : n(7) = tmp(l + 1, m + 1)
                        ' an holds the same ring from out, so pixels already deleted earlier in
                        ' this pass are taken into account.
                        an(0) = out(l + 1, m) : an(1) = out(l + 1, m - 1) : an(2) = out(l, m - 1) ' ８近傍の状態
                        an(3) = out(l - 1, m - 1) : an(4) = out(l - 1, m) : an(5) = out(l - 1, m + 1)
                        an(6) = out(l, m + 1) : an(7) = out(l + 1, m + 1)
                        Dim j As Integer = 0
                        Dim sm As Integer = 0
                        Do  ' その注目画素の８近傍の和を求める
                            sm = sm + n(j)
                            j += 1
                        Loop While (j <= 7)
                        ' An isolated pixel with no foreground neighbour is always removed.
                        If (sm = 0) Then  ' 注目画素のすべてがOFFならば
                            out(l, m) = 0  ' 削除すべき画素
                        ElseIf sm >= 3 And sm <= 5 Then    ' 消してもよい画素４連結数
                            ' Deletion is considered only when the ring crossing number is 1 both
                            ' before and after this pass's deletions, meaning removal would not
                            ' split the neighbourhood.
                            If (connect(an) = 1) And (connect(n) = 1) Then  ' であるかを調べる
                                j = 1
                                Do
                                    If (an(j) = 0) Then
                                        Dim t As Integer = n(j)
                                        n(j) = 0
                                        If connect(n) <> 1 Then
                                            n(j) = t
                                            Exit Do
                                        End If
                                        n(j) = t
                                    End If
                                    out(l, m) = 0  ' 削除すべき画素
                                    j += 1
                                Loop While j <= 4
                            End If
                        End If
                        ' Only pixels that were set in tmp reach this count, so it measures
                        ' deletions made in this pass.
                        If out(l, m) = 0 Then cnt += 1 ' まだ更新ピクセルがあり、更新を行う
                    End If
                Next l
            Next m
            ' 更新を保存
            For m = 0 To rect.Height - 1
                For l = 0 To rect.Width - 1
                    tmp(l, m) = out(l, m)
                Next
            Next
        End While
        ' The result is sized like BW but indexed x + y * rect.Width, relative to the rectangle.
        ReDim rBW(UBound(BW))
        For m = 0 To rect.Height - 1
            For l = 0 To rect.Width - 1
                rBW(l + m * rect.Width) = (tmp(l, m) = 1)
            Next
        Next
        Return rBW
    End Function
    ''' <summary>
    ''' Counts the 0-to-1 transitions around the eight-neighbour ring. It writes a(8) to close the
    ''' ring, so arrays need at least nine elements. Left and right neighbours alone give 2, meaning
    ''' the pixel bridges two parts.
    ''' </summary>
    Private Function connect(ByRef a() As Integer) As Integer
        Dim t As Integer = 0
        a(8) = a(0)
        For ct As Integer = 1 To 8
            If (a(ct) = 1 And a(ct - 1) = 0) Then t += 1
        Next
        connect = t
    End Function
    ''' <summary>
    ''' Averages the fitted slope angles of all qualifying lines in Text groups and stores the
    ''' result in Angle and bAngle. Lines thicker than 80 pixels are skipped. Three vertical lines
    ''' at 0.4, 0.6 and 0.5 degrees give 0.5.
    ''' </summary>
    Public Function GetCenterAngle(ByRef rGroupList As ArrayList) As Double
        Dim rAngleSum As Double = 0
        Dim LineCount As Integer = 0
        Dim Group As CGroup
        For Each Group In rGroupList
            If Group.GroupStatus = CGroup.eGroupStatus.Text Then
                If Not Group.bYokogaki Then
                    For Each preTate As CPreTate In Group.PreTategaki
                        If preTate.Rect.Width > 80 Then
                            preTate.Angle = 0
                            preTate.bAngle = False
                        Else
                            ' A line contributes only if its fit succeeded; lines with too few
                            ' centre points leave bAngle False.
                            preTate.Angle = GetTateAngle(preTate)
                            If preTate.bAngle Then
                                rAngleSum += preTate.Angle
                                LineCount += 1
                            End If
                        End If
                    Next
                Else
                    For Each preYoko As CPreYoko In Group.PreYokogaki
                        If preYoko.Rect.Height > 80 Then
                            preYoko.Angle = 0
                            preYoko.bAngle = False
                        Else
                            preYoko.Angle = GetYokoAngle(preYoko)
                            If preYoko.bAngle Then
                                ' Horizontal angles are subtracted rather than added, so both
                                ' orientations share one sign convention for the rotation.
                                rAngleSum -= preYoko.Angle
                                LineCount += 1
                            End If
                        End If
                    Next
                End If
            End If
        Next
        ' With no contributing line, the tilt is reset to zero and marked as unmeasured.
        If LineCount = 0 Then Angle = 0 : bAngle = False : Return 0
        Angle = rAngleSum / LineCount : bAngle = True
        Return rAngleSum / LineCount
    End Function
    ''' <summary>
    ''' Fits a straight line through a vertical line's centre points, with X as a function of Y, and
    ''' converts the slope to an angle. It needs more than Setting.傾き検出文字数 points; an X drift of 1
    ''' pixel over 100 rows gives about 0.573 degrees.
    ''' </summary>
    Public Function GetTateAngle(ByRef preTate As CPreTate) As Double
        Dim t() As System.Drawing.Point = GetTateCenterPoints(preTate)
        Dim u As Integer
        If t Is Nothing Then preTate.Angle = 0 : preTate.bAngle = False : Return 0
        u = UBound(t)
        ' UBound is one less than the point count, so the count must exceed the setting by at
        ' least one.
        If u < Setting.傾き検出文字数 Then preTate.Angle = 0 : preTate.bAngle = False : Return 0
        Dim d(1, u) As Double
        Dim i As Integer
        Dim p() As Double
        For i = 0 To u
            ' Y is the independent variable, because along a vertical line Y varies widely while X
            ' hardly changes.
            d(1, i) = t(i).X : d(0, i) = t(i).Y
        Next
        p = CurveFitting(d, 1)
        ' Math.Atan gives radians; the factor converts them to degrees, the unit the rotation
        ' matrix expects.
        preTate.Angle = Math.Atan(p(1)) * 57.295779513082323#
        preTate.bAngle = True
        Return preTate.Angle
    End Function
    ''' <summary>
    ''' Horizontal counterpart of GetTateAngle: it fits Y as a function of X and converts the slope
    ''' to degrees.
    ''' </summary>
    Public Function GetYokoAngle(ByRef preYoko As CPreYoko) As Double
        Dim t() As System.Drawing.Point = GetYokoCenterPoints(preYoko)
        Dim u As Integer
        If t Is Nothing Then preYoko.Angle = 0 : preYoko.bAngle = False : Return 0
        u = UBound(t)
        If u < Setting.傾き検出文字数 Then preYoko.Angle = 0 : preYoko.bAngle = False : Return 0
        Dim d(1, u) As Double
        Dim i As Integer
        Dim p() As Double
        For i = 0 To u
            d(0, i) = t(i).X : d(1, i) = t(i).Y
        Next
        p = CurveFitting(d, 1)
        preYoko.Angle = Math.Atan(p(1)) * 57.295779513082323#
        preYoko.bAngle = True
        Return preYoko.Angle
    End Function
    ''' <summary>
    ''' Least-squares polynomial fit of degree M through the points (D(0, i), D(1, i)). It solves
    ''' the normal equations by Gauss-Jordan elimination and returns the coefficients from the
    ''' constant term upward. Points (0,1), (1,3), (2,5) with M 1 give [1, 2].
    ''' </summary>
    Public Shared Function CurveFitting(ByVal D(,) As Double, ByVal M As Integer) As Double()
        Dim nVal As Integer = UBound(D, 2) + 1

        CurveFitting = New Double(0) {}
        ' A degree of 0 or less, or one not below the point count, returns a one-element array
        ' holding 0.
        If M <= 0 OrElse M >= nVal Then
            Return CurveFitting
        End If

        Dim E(M, M + 1) As Double
        Dim a As Double, b As Double, i As Integer, j As Integer, k As Integer
        Dim R(2 * M) As Double, F(M) As Double
        ReDim CurveFitting(M)

        ' R(j) accumulates the sums of x^j and F(j) the sums of x^j · y; in the example, R is [3,
        ' 3, 5] and F is [9, 13].
        For i = 0 To nVal - 1
            For j = 0 To 2 * M
                R(j) = R(j) + D(0, i) ^ j
            Next j
            For j = 0 To M
                F(j) = F(j) + (D(0, i) ^ j) * D(1, i)
            Next j
        Next i
        ' The augmented matrix row i is R(i..i+M) followed by F(i); in the example, [3, 3 | 9] and
        ' [3, 5 | 13].
        For i = 0 To M
            For j = 0 To M
                E(i, j) = R(i + j)
            Next j
            E(i, M + 1) = F(i)
        Next i
        ' Each row is scaled by its pivot and then cleared from every other row, with no row
        ' exchanges; afterwards the last column holds the solution.
        For k = 0 To M
            a = E(k, k)
            For j = k To M + 1
                E(k, j) = E(k, j) / a
            Next j
            For i = 0 To M
                If i <> k Then
                    b = E(i, k)
                    For j = k To M + 1
                        E(i, j) = E(i, j) - b * E(k, j)
                    Next j
                End If
            Next i
        Next k
        Dim rFit(M) As Double
        For i = 0 To M
            rFit(i) = E(i, M + 1)
        Next i
        Return rFit
    End Function
    ''' <summary>
    ''' Whitens the current Image and refreshes BitImage from it; BW and the group lists are left as
    ''' they were.
    ''' </summary>
    Public Sub Init()
        Dim g As System.Drawing.Graphics
        g = System.Drawing.Graphics.FromImage(Image)
        g.Clear(Color.White)
        g.Dispose()
        ToBitImage()
        Enabled = False
    End Sub
    ''' <summary>
    ''' Replaces Image with a blank 24-bit bitmap of the given size before whitening it. BW is not
    ''' reallocated.
    ''' </summary>
    Public Sub Init(ByVal rWidth As Integer, ByVal rHeight As Integer)
        Width = rWidth
        Height = rHeight
        If Not Image Is Nothing Then Image.Dispose()
        Image = New _
            Bitmap(Width, Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Init()
    End Sub
    ''' <summary>
    ''' Opens the file read-only. When opening fails it returns False without touching the current
    ''' image or FileName.
    ''' </summary>
    Public Function Load(ByVal FileName As String, ByVal bResize As Boolean) As Boolean
        Dim fi As FileStream
        Dim bOpened As Boolean = False
        Try
            fi = New FileStream(FileName, FileMode.Open, FileAccess.Read)
            bOpened = True
        Catch ex As Exception
            bOpened = False
        End Try
        If bOpened Then
            Me.FileName = FileName
            ' Ownership of the stream passes to Load(Stream), which closes it.
            Return Load(fi, bResize)
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Decodes a picture, redraws it onto a fresh 24-bit bitmap (resized when requested),
    ''' optionally stretches its levels, then detects colour and binarises. The stream is always
    ''' closed and disposed, whether or not decoding succeeds.
    ''' </summary>
    Public Function Load(ByRef fs As Stream, ByVal bResize As Boolean) As Boolean
        Dim g As Graphics
        Dim img As Bitmap = Nothing
        Try
            img = Bitmap.FromStream(fs)
            IsLoad = True
        Catch ex As Exception
            IsLoad = False
        End Try
        ' A failed decode releases the stream here; a decoded picture needs it until it is drawn.
        If Not IsLoad Then fs.Close() : fs.Dispose() : Return False
        ' The old Image is disposed only once the new one has decoded.
        If Not Me.Image Is Nothing Then Me.Image.Dispose()

        OrignalWidth = img.Width : OrignalHeight = img.Height
        ' Resizing keeps the aspect ratio and only applies to pictures at least Setting.内部リサイズ有効高さ
        ' tall; 3000×4000 with a target height of 2000 becomes 1500×2000.
        If bResize AndAlso OrignalHeight >= Me.Setting.内部リサイズ有効高さ Then
            Width = CInt(OrignalWidth * (Me.Setting.内部リサイズ高さ / OrignalHeight))
            Height = Me.Setting.内部リサイズ高さ
        Else
            Width = OrignalWidth : Height = OrignalHeight
        End If
        ' Redrawing onto a 24-bit bitmap makes BitImage always three bytes per pixel, whatever
        ' format the file had.
        Me.Image = New _
            Bitmap(Width, Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        g = Graphics.FromImage(Image)
        g.DrawImage(img, New _
            RectangleF(0, 0, Width, Height), New RectangleF(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
        g.InterpolationMode = InterpolationMode.Default
        g.Dispose()
        img.Dispose()
        fs.Close() : fs.Dispose()
        ToBitImage()
        ' The stretch works on BitImage, so FromBitImage copies it back to keep Image and the
        ' bytes in step.
        If Me.Setting.自動レベル調整 Then
            SetLevel(CInt(Me.Setting.モノクロ評価CH))
            FromBitImage()
        Else
            ' Without the automatic stretch, the identity level is recorded.
            Level = New CLevel(0, &H7F, &HFF)
        End If

        ' Colour is judged on the levelled image, before binarisation.
        PageStatus = IsColor(Me.Image)
        MakeBW(Me.Setting.モノクロしきい値上限, Me.Setting.モノクロしきい値下限, CInt(Me.Setting.モノクロ評価CH), CBool(Me.Setting.モノクロ反転), True)
        Enabled = True
        Return True
    End Function
    ''' <summary>
    ''' Splits a rectangle of BW into runs of consecutive rows that contain foreground, adding one
    ''' rectangle per run, top to bottom. With bLock False each rectangle is the tight ink box; with
    ''' bLock True it spans the rectangle's full width.
    ''' </summary>
    Public Sub ScanV(ByVal srcRect As Rectangle, ByRef rColImageZoon As ArrayList, ByVal bLock As Boolean)
        Dim x As Integer
        Dim y As Integer
        Dim x0 As Integer
        Dim y0 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim x01 As Integer = -1
        Dim y01 As Integer = -1
        Dim x2_1 As Integer = -1
        Dim y2_1 As Integer = -1
        ' A zero-sized rectangle adds nothing.
        If srcRect.Width = 0 Or srcRect.Height = 0 Then Exit Sub
        x0 = srcRect.Left : x2 = srcRect.Right - 1
        y0 = srcRect.Top : y2 = srcRect.Bottom - 1
        ' The rectangle is clamped to the image so that BW indexing stays in range.
        If x0 < 0 Then x0 = 0
        If x2 > Width - 1 Then x2 = Width - 1
        If y0 < 0 Then y0 = 0
        If y2 > Height - 1 Then y2 = Height - 1
        Dim bFoundWidth As Boolean
        For y = y0 To y2
            bFoundWidth = False
            For x = x0 To x2
                If BW(x + y * Width) Then
                    bFoundWidth = True
                    If x01 = -1 OrElse x01 > x Then x01 = x
                    If x2_1 = -1 OrElse x2_1 < x Then x2_1 = x
                End If
            Next
            ' The first row with no ink closes the current run and resets the trackers; ink rows
            ' 10..25 and 31..50 give two rectangles.
            If bFoundWidth Then
                If y01 = -1 OrElse y01 > y Then y01 = y
                If y2_1 = -1 OrElse y2_1 < y Then y2_1 = y
            Else
                If Not (x01 = -1 Or x2_1 = -1 Or y01 = -1 Or y2_1 = -1) Then
                    If bLock Then
                        rColImageZoon.Add(New Rectangle(x0, y01, x2 - x0, y2_1 - y01 + 1))
                    Else
                        rColImageZoon.Add(New Rectangle(x01, y01, x2_1 - x01 + 1, y2_1 - y01 + 1))
                    End If
                End If
                x01 = -1 : x2_1 = -1 : y01 = -1 : y2_1 = -1
            End If
        Next
        ' A run that reaches the last row is closed here.
        If Not (x01 = -1 Or x2_1 = -1 Or y01 = -1 Or y2_1 = -1) Then
            If bLock Then
                rColImageZoon.Add(New Rectangle(x0, y01, x2 - x0, y2_1 - y01 + 1))
            Else
                rColImageZoon.Add(New Rectangle(x01, y01, x2_1 - x01 + 1, y2_1 - y01 + 1))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Splits a rectangle of BW into runs of consecutive columns that contain foreground, scanning
    ''' right to left, so the rectangles come out rightmost first. bLock gives full-height
    ''' rectangles instead of tight ones.
    ''' </summary>
    Public Sub ScanH(ByVal srcRect As Rectangle, ByRef rColImageZoon As ArrayList, ByVal bLock As Boolean)
        Dim x As Integer
        Dim y As Integer
        Dim x0 As Integer
        Dim y0 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim x01 As Integer = -1
        Dim y01 As Integer = -1
        Dim x2_1 As Integer = -1
        Dim y2_1 As Integer = -1
        If srcRect.Width = 0 Or srcRect.Height = 0 Then Exit Sub
        x0 = srcRect.Left : x2 = srcRect.Right - 1
        y0 = srcRect.Top : y2 = srcRect.Bottom - 1
        If x0 < 0 Then x0 = 0
        If x2 > Width - 1 Then x2 = Width - 1
        If y0 < 0 Then y0 = 0
        If y2 > Height - 1 Then y2 = Height - 1
        Dim bFoundWidth As Boolean
        ' Any exception inside the scan is swallowed; rectangles already added stay in the list,
        ' and the scan ends early.
        Try
            For x = x2 To x0 Step -1
                bFoundWidth = False
                For y = y0 To y2
                    If BW(x + y * Width) Then
                        bFoundWidth = True
                        If y01 = -1 OrElse y01 > y Then y01 = y
                        If y2_1 = -1 OrElse y2_1 < y Then y2_1 = y
                    End If
                Next
                ' The first empty column closes the current run.
                If bFoundWidth Then
                    If x01 = -1 OrElse x01 > x Then x01 = x
                    If x2_1 = -1 OrElse x2_1 < x Then x2_1 = x
                Else
                    If Not (x01 = -1 Or x2_1 = -1 Or y01 = -1 Or y2_1 = -1) Then
                        If bLock Then
                            rColImageZoon.Add(New Rectangle(x01, y0, x2_1 - x01 + 1, y2 - y0))
                        Else
                            rColImageZoon.Add(New Rectangle(x01, y01, x2_1 - x01 + 1, y2_1 - y01 + 1))
                        End If
                    End If
                    x01 = -1 : x2_1 = -1 : y01 = -1 : y2_1 = -1
                End If
            Next
            If Not (x01 = -1 Or x2_1 = -1 Or y01 = -1 Or y2_1 = -1) Then
                If bLock Then
                    rColImageZoon.Add(New Rectangle(x01, y0, x2_1 - x01 + 1, y2 - y0))
                Else
                    rColImageZoon.Add(New Rectangle(x01, y01, x2_1 - x01 + 1, y2_1 - y01 + 1))
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Four-tap moving average: each value is the mean of itself and the three before it, with
    ''' zeros assumed before the start. The output is then shifted left by two and the last two
    ''' entries are set to 0. [4,4,4,4,4] gives raw [1,2,3,4,4] and returns [3,4,4,0,0]. The array
    ''' needs at least two elements.
    ''' </summary>
    Public Function FIR(ByRef src() As Long) As Long()
        Dim x As Integer
        Dim v As Long
        Dim b0 As Long
        Dim b1 As Long
        Dim b2 As Long
        Dim r As Double
        Dim rConvert() As Long
        ReDim rConvert(UBound(src))
        For x = 0 To UBound(src)
            v = src(x)
            ' The sum is divided as Double and rounded by CLng when stored.
            r = v : r += b0 : r += b1 : r += b2 : r /= 4
            b2 = b1 : b1 = b0 : b0 = v
            rConvert(x) = CLng(r)
        Next
        ' The shift by two moves each average closer to the centre of its four-sample window.
        For x = 0 To UBound(src) - 2
            rConvert(x) = rConvert(x + 2)
        Next
        rConvert(UBound(src) - 1) = 0
        rConvert(UBound(src)) = 0
        Return rConvert
    End Function
    ''' <summary>
    ''' Applies the same four-tap average along each row to the first byte of every pixel, writing
    ''' the clamped result to all three colour bytes of a copy. The history is not reset at row
    ''' ends, so each row starts by averaging with the end of the previous row.
    ''' </summary>
    Public Function BWFIR(ByRef src() As Byte) As Byte()
        Dim x As Integer
        Dim y As Integer
        Dim my As Integer
        Dim v As Long
        Dim b0 As Long
        Dim b1 As Long
        Dim b2 As Long
        Dim r As Double
        Dim rConvert() As Byte
        ReDim rConvert(UBound(src))
        ' The copy keeps any bytes beyond the three colour bytes, and the padding, unchanged.
        rConvert = CType(src.Clone, Byte())
        For y = 0 To Height - 1
            For x = 0 To Width - 1
                my = MyStride * y + x * MyBitWide
                v = src(my)
                r = v : r += b0 : r += b1 : r += b2 : r /= 4
                b2 = b1 : b1 = b0 : b0 = v
                If r < 0 Then
                    rConvert(my) = 0 : rConvert(my + 1) = 0 : rConvert(my + 2) = 0
                ElseIf r > 255 Then
                    rConvert(my) = 255 : rConvert(my + 1) = 255 : rConvert(my + 2) = 255
                Else
                    rConvert(my) = CByte(r) : rConvert(my + 1) = CByte(r) : rConvert(my + 2) = CByte(r)
                End If
            Next
        Next
        Return rConvert
    End Function
    ''' <summary>
    ''' Counts foreground pixels in each column of the rectangle, indexed from its left edge. The
    ''' array has one extra entry that stays 0, which guarantees that GetLinearHiLo closes a run at
    ''' the right edge. An empty rectangle returns Nothing.
    ''' </summary>
    Public Function LinearH(ByRef srcRect As Rectangle, ByVal Limit As Integer) As Long()
        'Linearの一番大きい座標を取得
        If srcRect.Width = 0 Or srcRect.Height = 0 Then Return Nothing
        Dim x As Integer
        Dim y As Integer
        Dim x0 As Integer
        Dim y0 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim rLiner() As Long
        ReDim rLiner(srcRect.Width)
        x0 = srcRect.Left : x2 = srcRect.Right - 1
        y0 = srcRect.Top : y2 = srcRect.Bottom - 1
        If x2 > Width - 1 Then x2 = Width - 1
        If y2 > Height - 1 Then y2 = Height - 1
        For x = x0 To x2
            For y = y0 To y2
                If BW(x + y * Width) Then
                    rLiner(x - x0) += 1
                    ' With a positive Limit, a column's count stops at Limit + 1, which is enough
                    ' for a threshold test and saves scanning the rest of the column.
                    If Limit > 0 AndAlso rLiner(x - x0) > Limit Then Exit For
                End If
            Next
        Next
        Return rLiner
    End Function
    ''' <summary>
    ''' Row counterpart of LinearH: it counts foreground per row from the rectangle's top, with a
    ''' trailing zero entry and the same early stop.
    ''' </summary>
    Public Function LinearV(ByRef srcRect As Rectangle, ByVal Limit As Integer) As Long()
        'Linearの一番大きい座標を取得
        If srcRect.Width = 0 Or srcRect.Height = 0 Then Return Nothing
        Dim x As Integer
        Dim y As Integer
        Dim x0 As Integer
        Dim y0 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim rLiner() As Long
        ReDim rLiner(srcRect.Height)
        x0 = srcRect.Left : x2 = srcRect.Right - 1
        y0 = srcRect.Top : y2 = srcRect.Bottom - 1
        If x2 > Width - 1 Then x2 = Width - 1
        If y2 > Height - 1 Then y2 = Height - 1
        For y = y0 To y2
            For x = x0 To x2
                If BW(x + y * Width) Then
                    rLiner(y - y0) += 1
                    If Limit > 0 AndAlso rLiner(y - y0) > Limit Then Exit For
                End If
            Next
        Next
        Return rLiner
    End Function
    ''' <summary>
    ''' Finds runs of entries at or above limit and returns them as CLoHi pairs, each with its start
    ''' index and the index just past its end. With melt above 0, runs separated by at most melt
    ''' entries are joined. [0,2,3,0,0,1,0] with limit 1 gives (1,3) and (5,6), and melt 2 joins
    ''' them into (1,6).
    ''' </summary>
    Public Function GetLinearHiLo(ByRef srcLiner() As Long, ByVal limit As Integer, ByVal melt As Integer) As ArrayList
        'Linearの切れ目を返す
        Dim nLiner As Integer
        Dim Lo As Integer
        Dim bHirited As Boolean = False
        Dim LoHi As ArrayList = New ArrayList
        ' A Nothing projection, from an empty rectangle, yields an empty list.
        If srcLiner Is Nothing Then Return LoHi
        For nLiner = 0 To UBound(srcLiner)
            If srcLiner(nLiner) >= limit Then
                If Not (bHirited) Then
                    Lo = nLiner
                    bHirited = True
                End If
            Else
                If bHirited Then
                    LoHi.Add(New CLoHi(Lo, nLiner))
                    bHirited = False
                End If
            End If
        Next
        ' A run still open at the end closes at UBound + 1, the value the loop variable holds
        ' after the loop.
        If bHirited Then
            LoHi.Add(New CLoHi(Lo, nLiner))
        End If
        ' With melt 0 the raw runs are returned unchanged.
        If melt = 0 Then Return LoHi
        Dim nNewLoHi As Integer
        If LoHi.Count <= 1 Then Return LoHi
        Dim lastLoHi As CLoHi
        Dim nowLoHi As CLoHi
        Dim NewLoHi As ArrayList
        NewLoHi = New ArrayList
        lastLoHi = CType(LoHi(0), CLoHi)
        For nNewLoHi = 1 To LoHi.Count - 1
            nowLoHi = CType(LoHi(nNewLoHi), CLoHi)
            ' Joining extends the earlier run object itself, so the entries of the raw list are
            ' modified too.
            If nowLoHi.Lo - lastLoHi.Hi <= melt Then
                lastLoHi.Hi = nowLoHi.Hi
                If nNewLoHi = LoHi.Count - 1 Then NewLoHi.Add(lastLoHi) : Exit For
            Else
                NewLoHi.Add(lastLoHi)
                lastLoHi = nowLoHi
                If nNewLoHi = LoHi.Count - 1 Then NewLoHi.Add(lastLoHi) : Exit For
            End If
        Next
        Return NewLoHi
    End Function
    ''' <summary>
    ''' Rounds the float rectangle to integers and returns the ink box of that area.
    ''' </summary>
    Public Function GetMinRect(ByVal rSrcRectF As RectangleF) As RectangleF
        Dim rRect As Rectangle
        rRect = GetMinRect(New Rectangle(CType(rSrcRectF.X, Integer), CType(rSrcRectF.Y, Integer), CType(rSrcRectF.Width, Integer), CType(rSrcRectF.Height, Integer)))
        Return New RectangleF(rRect.X, rRect.Y, rRect.Width, rRect.Height)
    End Function
    ''' <summary>
    ''' Bounding box of the foreground inside the rectangle, with its right and bottom edges
    ''' included in the scan. Ink only at (10,20) and (14,30) returns Rectangle(10, 20, 4, 10); an
    ''' area without ink returns (-1, -1, 0, 0).
    ''' </summary>
    Public Function GetMinRect(ByVal rSrcRect As Rectangle) As Rectangle
        Dim x As Integer
        Dim y As Integer
        Dim nCheck As Integer
        Dim x0 As Integer = -1
        Dim y0 As Integer = -1
        Dim x2 As Integer = -1
        Dim y2 As Integer = -1
        For x = rSrcRect.Left To rSrcRect.Right
            For y = rSrcRect.Top To rSrcRect.Bottom
                nCheck = x + y * Width
                ' Only the flat index is range-checked, so positions outside BW are simply
                ' skipped.
                If 0 <= nCheck And nCheck <= UBound(BW) Then
                    If BW(nCheck) Then
                        If x0 = -1 OrElse x0 > x Then x0 = x
                        If y0 = -1 OrElse y0 > y Then y0 = y
                        If x2 = -1 OrElse x2 < x Then x2 = x
                        If y2 = -1 OrElse y2 < y Then y2 = y
                    End If
                End If
            Next y
        Next x
        Return New Rectangle(x0, y0, x2 - x0, y2 - y0)
    End Function
    ''' <summary>
    ''' Starts from the rectangle shrunk by rLine on every side and grows it to include the ink box,
    ''' so the result is at least the inner area. Rectangle (0,0,100,100) with rLine 10 and ink at
    ''' (5,40,20,10) gives (5,10,86,81).
    ''' </summary>
    Public Function GetMinRect(ByVal rSrcRect As Rectangle, ByVal rLine As Integer) As Rectangle
        Dim x0 As Integer = rSrcRect.Left + rLine
        Dim x2 As Integer = rSrcRect.Right - rLine
        Dim y0 As Integer = rSrcRect.Top + rLine
        Dim y2 As Integer = rSrcRect.Bottom - rLine
        Dim Rect1 As Rectangle
        Rect1 = GetMinRect(rSrcRect)
        If x0 > Rect1.Left Then x0 = Rect1.Left
        If x2 < Rect1.Right Then x2 = Rect1.Right
        If y0 > Rect1.Top Then y0 = Rect1.Top
        If y2 < Rect1.Bottom Then y2 = Rect1.Bottom
        If x2 < x0 Then x2 = x0
        If y2 < y0 Then y2 = y0
        Return New Rectangle(x0, y0, x2 - x0 + 1, y2 - y0 + 1)
    End Function
    ''' <summary>
    ''' Moves each edge inward until the edge column or row contains more than limit consecutive
    ''' foreground pixels, handling left, right, top and bottom in that order. It returns an empty
    ''' Rectangle (Nothing, for a structure) when two edges cross.
    ''' </summary>
    Public Function GetMinRectEX(ByVal rSrcRectF As RectangleF, ByVal limit As Integer) As Rectangle
        Dim Left As Integer = CInt(rSrcRectF.Left)
        Dim Right As Integer = CInt(rSrcRectF.Right)
        Dim Top As Integer = CInt(rSrcRectF.Top)
        Dim Bottom As Integer = CInt(rSrcRectF.Bottom)
        Dim x As Integer
        Dim y As Integer
        Dim nLineCount As Integer
        Dim nCheck As Integer
        Do
            nLineCount = 0
            ' Each edge is tested by counting consecutive foreground pixels; with limit 2, an ink
            ' run of 3 stops the edge, while runs of 2 separated by gaps do not.
            For y = Top To Bottom
                nCheck = Left + y * Width
                If 0 <= nCheck And nCheck <= UBound(BW) Then
                    If BW(nCheck) Then
                        nLineCount += 1
                        If nLineCount > limit Then Exit For
                    Else
                        ' Any background pixel resets the run, so scattered specks never stop an
                        ' edge.
                        nLineCount = 0
                    End If
                End If
            Next
            If nLineCount > limit Then Exit Do
            Left += 1
            If Left > Right Then Return Nothing
        Loop
        Do
            nLineCount = 0
            For y = Top To Bottom
                nCheck = Right + y * Width
                If 0 <= nCheck And nCheck <= UBound(BW) Then
                    If BW(nCheck) Then
                        nLineCount += 1
                        If nLineCount > limit Then Exit For
                    Else
                        nLineCount = 0
                    End If
                End If
            Next
            If nLineCount > limit Then Exit Do
            Right -= 1
            If Left > Right Then Return Nothing
        Loop
        ' The top and bottom scans only cover columns between the already tightened left and right
        ' edges.
        Do
            nLineCount = 0
            For x = Left To Right
                nCheck = x + Top * Width
                If 0 <= nCheck And nCheck <= UBound(BW) Then
                    If BW(nCheck) Then
                        nLineCount += 1
                        If nLineCount > limit Then Exit For
                    Else
                        nLineCount = 0
                    End If
                End If
            Next
            If nLineCount > limit Then Exit Do
            Top += 1
            If Top > Bottom Then Return Nothing
        Loop
        Do
            nLineCount = 0
            For x = Left To Right
                nCheck = x + Bottom * Width
                If 0 <= nCheck And nCheck <= UBound(BW) Then
                    If BW(nCheck) Then
                        nLineCount += 1
                        If nLineCount > limit Then Exit For
                    Else
                        nLineCount = 0
                    End If
                End If
            Next
            If nLineCount > limit Then Exit Do
            Bottom -= 1
            If Top > Bottom Then Return Nothing
        Loop
        Return Rectangle.FromLTRB(Left, Top, Right, Bottom)
    End Function
    ''' <summary>
    ''' Rounds the float rectangle and grows it outward with the Rectangle overload.
    ''' </summary>
    Public Function GetMaxRect(ByVal rSrcRectF As RectangleF) As RectangleF
        Dim rRect As Rectangle
        rRect = GetMaxRect(New Rectangle(CType(rSrcRectF.X, Integer), CType(rSrcRectF.Y, Integer), CType(rSrcRectF.Width, Integer), CType(rSrcRectF.Height, Integer)))
        Return New RectangleF(rRect.X, rRect.Y, rRect.Width, rRect.Height)
    End Function
    ''' <summary>
    ''' Widens the rectangle on the right by Down before growing it.
    ''' </summary>
    Public Function GetMaxRect(ByVal rSrcRect As Rectangle, ByVal Down As Integer) As Rectangle
        Return GetMaxRect(New Rectangle(rSrcRect.X, rSrcRect.Y, rSrcRect.Width + Down, rSrcRect.Height))
    End Function
    ''' <summary>
    ''' Grows the rectangle outward while the line of pixels just outside an edge contains any
    ''' foreground within the current span. The sides are processed in turn, left, right, top then
    ''' bottom, each only once.
    ''' </summary>
    Public Function GetMaxRect(ByVal rSrcRect As Rectangle) As Rectangle
        Dim x0 As Integer
        Dim xa As Integer
        Dim y0 As Integer
        Dim ya As Integer
        Dim n As Integer
        Dim x As Integer
        Dim y As Integer
        Dim b As Boolean
        x0 = rSrcRect.Left : xa = rSrcRect.Right - 1 : y0 = rSrcRect.Top : ya = rSrcRect.Bottom - 1
        ''横↓
        '外枠探し
        Dim rTate As Integer
        ' With ink at x 9 and 8 in the box's rows but not at 7, a box starting at x 10 grows to
        ' start at 8.
        Do
            rTate = x0 - 1
            b = False
            For y = y0 To ya
                n = rTate + y * Width
                If 0 <= n And n <= UBound(BW) Then
                    If BW(n) Then
                        b = True : Exit For
                    End If
                Else
                    ' Leaving the BW array ends the test for that line, which then counts as
                    ' empty.
                    Exit For
                End If
            Next
            If b Then
                x0 = rTate
            End If
        Loop While b
        '横↑
        '↓縦
        Do
            rTate = xa + 1
            b = False
            For y = y0 To ya
                n = rTate + y * Width
                If 0 <= n And n <= UBound(BW) Then
                    If BW(n) Then
                        b = True : Exit For
                    End If
                Else
                    Exit For
                End If
            Next
            If b Then
                xa = rTate
            End If
        Loop While b
        '縦↑
        Do
            y = y0 - 1
            b = False
            For x = x0 To xa
                n = x + y * Width
                If 0 <= n And n <= UBound(BW) Then
                    If BW(n) Then
                        b = True : Exit For
                    End If
                Else
                    Exit For
                End If
            Next
            If b Then
                y0 = y
            End If
        Loop While b
        '↓縦Down
        Do
            y = ya + 1
            b = False
            For x = x0 To xa
                n = x + y * Width
                If 0 <= n And n <= UBound(BW) Then
                    If BW(n) Then
                        b = True : Exit For
                    End If
                Else
                    Exit For
                End If
            Next
            If b Then
                ya = y
            End If
        Loop While b
        ' Left and top edges are both inclusive in this result.
        Return New Rectangle(x0, y0, xa - x0 + 1, ya - y0 + 1)
    End Function
    ''' <summary>
    ''' Point form of the pixel copy below.
    ''' </summary>
    Public Sub ImageBlt(ByRef src As CMeTilAnalyze, ByVal srcRect As Rectangle, ByVal descPos As Point)
        ImageBlt(src, srcRect, descPos.X, descPos.Y)
    End Sub
    ''' <summary>
    ''' Copies the three colour bytes of each source pixel from src.BitImage into this BitImage at
    ''' the destination offset. It changes only the bytes; Image stays stale until FromBitImage or
    ''' Refresh, and BW is not updated.
    ''' </summary>
    Public Sub ImageBlt(ByRef src As CMeTilAnalyze, ByVal srcRect As Rectangle, ByVal descX As Integer, ByVal descY As Integer)
        If srcRect.Width = 0 Or srcRect.Height = 0 Then Exit Sub
        ' Without pixel bytes on either side nothing is copied.
        If src.BitImage Is Nothing Then Exit Sub
        Dim n As Integer
        Dim sY As Integer
        Dim sX As Integer
        Dim dY As Integer
        Dim dX As Integer
        Dim smya As Integer
        Dim dmya As Integer
        smya = UBound(src.BitImage)
        If BitImage Is Nothing Then Exit Sub
        dmya = UBound(BitImage)
        dX = descX
        For sX = srcRect.Left To srcRect.Right - 1 'RightはMax座標＋１
            dY = descY
            For sY = srcRect.Top To srcRect.Bottom - 1
                Dim sPos As Integer
                Dim dPos As Integer
                ' Source and destination each use their own stride and pixel width, so the two
                ' images may differ in size.
                sPos = src.MyStride * sY + sX * src.MyBitWide
                dPos = MyStride * dY + dX * MyBitWide
                ' Only destination pixels with x and y from 1 up to Width − 1 and Height − 1 are
                ' written.
                If dX > 0 And dY > 0 And dX < Width And dY < Height Then
                    For n = 0 To 2
                        If sPos >= 0 And dPos >= 0 And sPos <= smya And dPos <= dmya Then
                            BitImage(dPos) = src.BitImage(sPos)
                            dPos += 1 : sPos += 1
                        End If
                    Next
                End If
                dY += 1
            Next
            dX += 1
        Next
        Enabled = True
    End Sub
    ''' <summary>
    ''' Scaled copy through GDI+. It first writes this object's bytes back into Image so that
    ''' earlier byte edits survive, draws the source Image's region into the destination rectangle,
    ''' and then reloads BitImage.
    ''' </summary>
    Public Sub ImageBlt(ByRef rSrc As CMeTilAnalyze, ByVal rSrcRect As Rectangle, ByRef rDescRect As Rectangle)
        Dim srcRectF As New RectangleF(rSrcRect.X, rSrcRect.Y, rSrcRect.Width, rSrcRect.Height)
        Dim descRectF As New RectangleF(rDescRect.X, rDescRect.Y, rDescRect.Width, rDescRect.Height)
        FromBitImage()
        Dim g As Graphics
        g = System.Drawing.Graphics.FromImage(Image)
        ' The source's Image is drawn, not its BitImage, so byte edits not yet written back into
        ' src.Image are not copied.
        g.DrawImage(rSrc.Image, descRectF, srcRectF, GraphicsUnit.Pixel)
        g.Dispose()
        ToBitImage()
        Enabled = True
    End Sub
    ''' <summary>
    ''' 3×3 dilation: a pixel becomes foreground when it or any of its eight neighbours is. Results
    ''' go into a new array, so one pass never feeds its own output, and the outermost rows and
    ''' columns end up False.
    ''' </summary>
    Public Sub BWExp()
        'BWを拡張する
        Dim x As Integer
        Dim y As Integer
        Dim DescBW(Width * Height) As Boolean
        Dim rBW As Boolean
        For y = 1 To Height - 2
            For x = 1 To Width - 2
                rBW = GetBWPixel(x, y)
                If GetBWPixel(x - 1, y - 1) Then rBW = True
                If GetBWPixel(x, y - 1) Then rBW = True
                If GetBWPixel(x + 1, y - 1) Then rBW = True
                If GetBWPixel(x - 1, y) Then rBW = True
                If GetBWPixel(x + 1, y) Then rBW = True
                If GetBWPixel(x - 1, y + 1) Then rBW = True
                If GetBWPixel(x, y + 1) Then rBW = True
                If GetBWPixel(x + 1, y + 1) Then rBW = True
                SetBWPixel(DescBW, x, y, rBW)
            Next
        Next
        BW = DescBW
    End Sub
    ''' <summary>
    ''' 3×3 erosion: a pixel stays foreground only when it and all eight neighbours are. The image
    ''' border is cleared just as in BWExp.
    ''' </summary>
    Public Sub BWConst()
        'BWを収縮する
        Dim x As Integer
        Dim y As Integer
        Dim DescBW(Width * Height) As Boolean
        Dim rBW As Boolean
        For y = 1 To Height - 2
            For x = 1 To Width - 2
                rBW = GetBWPixel(x, y)
                If Not GetBWPixel(x - 1, y - 1) Then rBW = False
                If Not GetBWPixel(x, y - 1) Then rBW = False
                If Not GetBWPixel(x + 1, y - 1) Then rBW = False
                If Not GetBWPixel(x - 1, y) Then rBW = False
                If Not GetBWPixel(x + 1, y) Then rBW = False
                If Not GetBWPixel(x - 1, y + 1) Then rBW = False
                If Not GetBWPixel(x, y + 1) Then rBW = False
                If Not GetBWPixel(x + 1, y + 1) Then rBW = False
                SetBWPixel(DescBW, x, y, rBW)
            Next
        Next
        BW = DescBW
    End Sub
    Public Function GetBWPixel(ByVal X As Integer, ByVal Y As Integer) As Boolean
        Return GetBWPixel(BW, X, Y)
    End Function
    ''' <summary>
    ''' Any flat index outside the array reads as background; the element is read only after both
    ''' bounds checks pass.
    ''' </summary>
    Public Function GetBWPixel(ByRef rBW() As Boolean, ByVal X As Integer, ByVal Y As Integer) As Boolean
        Dim nProperXY As Long
        nProperXY = X + Y * Width
        Return nProperXY >= 0 And nProperXY <= UBound(rBW) AndAlso rBW(nProperXY)
    End Function

    Public Sub SetBWPixel(ByVal X As Integer, ByVal Y As Integer, ByVal Value As Boolean)
        SetBWPixel(BW, X, Y, Value)
    End Sub
    ''' <summary>
    ''' Writes that fall outside the array are ignored.
    ''' </summary>
    Public Sub SetBWPixel(ByRef rBW() As Boolean, ByVal X As Integer, ByVal Y As Integer, ByVal Value As Boolean)
        Dim nProperXY As Long
        nProperXY = X + Y * Width
        If 0 <= nProperXY And nProperXY <= UBound(rBW) Then
            rBW(nProperXY) = Value
        End If
    End Sub
    ''' <summary>
    ''' Pushes BitImage edits into Image so that the bitmap can be drawn.
    ''' </summary>
    Public Sub Refresh()
        FromBitImage()
    End Sub
    ''' <summary>
    ''' Copies Height × MyStride bytes into the locked bitmap, so BitImage must come from this
    ''' Image's current size and format as captured by the last ToBitImage.
    ''' </summary>
    Public Sub FromBitImage()
        'BitImageからイメージ作成
        Dim rc As New Rectangle(0, 0, Me.Image.Width, Me.Image.Height)
        Dim bmpDat As BitmapData = Me.Image.LockBits(rc, ImageLockMode.WriteOnly, Me.Image.PixelFormat)
        Dim chpPtr As IntPtr = bmpDat.Scan0
        Dim nLen As Integer = Me.Image.Height * Me.MyStride
        System.Runtime.InteropServices.Marshal.Copy(Me.BitImage, 0, chpPtr, nLen)
        Me.Image.UnlockBits(bmpDat)
    End Sub

    ''' <summary>
    ''' Copies the bitmap's rows into BitImage in the bitmap's own pixel format and records the
    ''' stride and pixel width. Every BitImage index relies on these, so this must follow any change
    ''' to Image.
    ''' </summary>
    Public Sub ToBitImage()
        'imageのBITMAP１から全てのRGBを配列に格納する
        Dim rc As New Rectangle(0, 0, Me.Image.Width, Me.Image.Height)
        Dim bmpDat As BitmapData = _
            Me.Image.LockBits(rc, ImageLockMode.ReadOnly, Me.Image.PixelFormat)
        Dim chpPtr As IntPtr = bmpDat.Scan0
        Me.MyStride = bmpDat.Stride
        ' For a 101-pixel-wide 24-bit image the stride is padded to 304, and 304 / 101 rounds to 3
        ' bytes per pixel.
        Me.MyBitWide = CInt(Me.MyStride / bmpDat.Width)

        Dim nLen As Integer = Me.Image.Height * Me.MyStride

        ' New Byte(nLen) holds nLen + 1 elements, one more than the bitmap data.
        Me.BitImage = New Byte(nLen) {}
        System.Runtime.InteropServices.Marshal.Copy(chpPtr, Me.BitImage, 0, nLen)

        Me.Image.UnlockBits(bmpDat)
    End Sub
    ''' <summary>
    ''' Builds a 256-bin histogram of channel ch and locates its first local peak from the dark end
    ''' (nMin) and from the bright end (nMax), with nHalf their rounded midpoint. When no peak is
    ''' found, the caller's values are left unchanged.
    ''' </summary>
    Public Function GetHist(ByVal ch As Integer, ByRef nMin As Integer, ByRef nHalf As Integer, ByRef nMax As Integer) As Long()
        Dim Hist(255) As Long
        Dim x As Integer
        Dim y As Integer
        Dim Fwd As Long
        Dim Now As Long
        Dim pos As Long
        For y = 0 To Image.Height - 1
            pos = MyStride * y + ch
            For x = 0 To Image.Width - 1
                Hist(BitImage(pos)) += 1
                pos += MyBitWide
            Next x
        Next y
        '↓黒の最小・最大、１／２を求める
        Dim v As Integer
        Now = 0
        Fwd = 0
        For v = 0 To 255
            ' At step v, Now is the count at v − 2 and Fwd the count at v − 1, so this fires when
            ' v − 1 is higher than both its neighbours. Counts 0, 5, 3 at 0, 1, 2 give nMin 1.
            If (Now < Fwd) And (Hist(v) < Fwd) Then
                nMin = v - 1
                Exit For
            End If
            Now = Fwd : Fwd = Hist(v)
        Next
        Now = 0
        Fwd = 0
        ' The same strict-peak test, run from 255 downward, gives nMax.
        For v = 255 To 0 Step -1
            If (Now < Fwd) And (Hist(v) < Fwd) Then
                nMax = v + 1
                Exit For
            End If
            Now = Fwd : Fwd = Hist(v)
        Next
        nHalf = CInt((nMin + nMax) / 2)
        Return Hist
    End Function
    ''' <summary>
    ''' Stretches contrast with a lookup table applied to all three colour bytes, taking levels from
    ''' the histogram unless all three are given. It returns False, changing nothing, for the
    ''' identity levels or when min, half and max are not strictly ordered.
    ''' </summary>
    Public Function SetLevel(ByVal ch As Integer, Optional ByVal Min As Integer = -1, Optional ByVal Half As Integer = -1, Optional ByVal Max As Integer = -1) As Boolean
        '濃度を引き伸ばす
        Dim z0 As Double
        Dim z1 As Double
        Dim x As Integer
        Dim y As Integer
        Dim v As Integer
        Dim rHist() As Long
        Dim nMin As Integer
        Dim nMax As Integer
        Dim nHalf As Integer
        If Min = -1 Or Half = -1 Or Max = -1 Then
            rHist = GetHist(ch, nMin, nHalf, nMax)
        Else
            nMin = Min : nHalf = Half : nMax = Max
        End If
        ' Degenerate levels would divide by zero in the slopes below, so they are rejected first.
        If nMin = 0 And nHalf = &H7F And nMax = &HFF Or nMin >= nMax Or nMax = nHalf Or nHalf = nMin Then Return False
        ' z1 maps nMin..nHalf onto 0..&H7F; z0 scales the upper part over its own span.
        z0 = &H7F / (nMax - nHalf) : z1 = &H7F / (nHalf - nMin)
        Dim LevelTable() As Byte
        ReDim LevelTable(255)
        For v = 0 To 255
            ' Below nHalf, with nMin 20 and nHalf 120, z1 is 1.27, so 20 maps to 0 and 70 to 64;
            ' inputs below nMin clamp to 0. At or above nHalf, the scaled value is offset by &H80
            ' and clamped to 255.
            Dim n As Long : n = IIf(v < nHalf, (v - nMin) * z1, (v - nHalf + 1) * z0 + &H80)
            If n < 0 Then n = 0
            If n > 255 Then n = 255
            LevelTable(v) = CByte(n)
        Next
        Dim pos As Long
        For y = 0 To Image.Height - 1
            pos = MyStride * y
            For x = 0 To Image.Width - 1
                BitImage(pos) = LevelTable(BitImage(pos))
                BitImage(pos + 1) = LevelTable(BitImage(pos + 1))
                BitImage(pos + 2) = LevelTable(BitImage(pos + 2))
                pos += MyBitWide
            Next x
        Next y
        ' Level records the levels actually applied, for reuse with other pages.
        Level = New CLevel(nMin, nHalf, nMax)
        Return True
    End Function
    ''' <summary>
    ''' Histogram equalisation on the first byte of each pixel. It redistributes the counts so that
    ''' each output level receives about Width × Height / 256 pixels, then writes the new level to
    ''' all three colour bytes.
    ''' </summary>
    Private Sub HistFlat()
        Dim x As Integer
        Dim y As Integer
        Dim v As Integer
        Dim k As Integer
        Dim a As Integer
        Dim Pos As Integer
        Dim StdPintDots As Integer
        Dim FlatTable(256, 256) As Integer
        Dim IntoTable(256, 256) As Integer
        Dim Hist(256) As Integer
        Dim sx As Integer = Width
        Dim sy As Integer = Height
        Dim cnt As Integer

        ' For a 256 × 100 image, each output level is meant to receive 100 pixels.
        StdPintDots = sy * sx / 256   ''標準ドット数
        For v = 0 To 255 'クリア
            Hist(v) = 0
        Next
        For y = 0 To sy - 1
            For x = 0 To sx - 1
                Pos = MyStride * y + x * MyBitWide
                Hist(BitImage(Pos)) += 1
            Next
        Next
        ' FlatTable(v, k) is the number of input-level-v pixels assigned to output level k; at
        ' first every level maps to itself.
        For y = 0 To 255
            For x = 0 To 255
                FlatTable(y, x) = 0
            Next
            FlatTable(y, y) = Hist(y)
        Next
        For y = 0 To 255
            ' An overfull level pushes its excess up to the next level, taking it from the lowest
            ' contributing inputs first.
            If Hist(y) > StdPintDots Then
                cnt = FlatTable(0, y)
                For x = 0 To y
                    If cnt < StdPintDots Then
                        cnt += FlatTable(x + 1, y)
                    Else
                        FlatTable(x, y + 1) = (cnt - StdPintDots)
                        FlatTable(x, y) -= FlatTable(x, y + 1)
                        Hist(y) -= FlatTable(x, y + 1)
                        Hist(y + 1) += FlatTable(x, y + 1)
                        If y = x Then Exit For
                        For k = x + 1 To y
                            FlatTable(k, y + 1) = FlatTable(k, y)
                            Hist(y + 1) += FlatTable(k, y + 1)
                            Hist(y) -= FlatTable(k, y + 1)
                            FlatTable(k, y) = 0
                        Next
                        Exit For
                    End If
                Next
            Else
                ' An underfull level borrows pixels from the following levels until it reaches its
                ' quota.
                cnt = Hist(y)
                For a = y + 1 To 255
                    cnt += Hist(a)
                    If cnt <= StdPintDots Then
                        FlatTable(a, y) = Hist(a)
                        Hist(y) += FlatTable(a, y)
                        FlatTable(a, a) = 0
                        Hist(a) = 0
                    Else
                        FlatTable(a, y) = (StdPintDots - Hist(y))
                        Hist(y) += FlatTable(a, y)
                        FlatTable(a, a) = FlatTable(a, a) - FlatTable(a, y)
                        Hist(a) -= FlatTable(a, y)
                        Exit For
                    End If
                Next
            End If
        Next
        For y = 0 To 255
            For x = 0 To 255
                IntoTable(y, x) = 0
            Next
        Next
        ' Each pixel takes the first output level whose quota for its input level is not yet used
        ' up, with IntoTable counting what has been used so far.
        For y = 0 To sy - 1
            For x = 0 To sx - 1
                Pos = MyStride * y + x * MyBitWide
                v = BitImage(Pos)
                k = 0
                Do
                    If IntoTable(v, k) < FlatTable(v, k) Then
                        Exit Do
                    End If
                    k += 1
                Loop While k <= 255
                IntoTable(v, k) += 1
                If k > 255 Then k = 255
                BitImage(Pos) = CByte(k)
                BitImage(Pos + 1) = CByte(k)
                BitImage(Pos + 2) = CByte(k)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Counts the bands of vertical text: vertical Text groups whose vertical spans overlap are
    ''' merged repeatedly until no two overlap. Groups at Y 100..500, 400..900 and 1000..1200 give
    ''' 2.
    ''' </summary>
    Public Shared Function GetColumnCount(ByRef rGroupList As ArrayList) As Integer
        Dim rTextList As New ArrayList
        Dim Group As CGroup
        For Each Group In rGroupList
            With Group
                If .GroupStatus = CGroup.eGroupStatus.Text And Not .bYokogaki Then
                    rTextList.Add(.Rect)
                End If
            End With
        Next
        ' Zero or one vertical text group needs no merging.
        If rTextList.Count <= 1 Then Return rTextList.Count
        Dim Nagare As Boolean
        Dim TextX As Integer
        Dim TextY As Integer
        Do
            Nagare = False
            For TextX = 0 To rTextList.Count - 2
                For TextY = TextX + 1 To rTextList.Count - 1
                    ' Both rectangles are moved onto the same 10-pixel strip, so only their
                    ' vertical spans decide the overlap.
                    Dim Text1 As Rectangle : Text1 = CType(rTextList(TextX), Rectangle) : Text1.X = 1 : Text1.Width = 10
                    Dim Text2 As Rectangle : Text2 = CType(rTextList(TextY), Rectangle) : Text2.X = 1 : Text2.Width = 10
                    ' After a merge the list has shrunk, so the pass restarts until a full pass
                    ' merges nothing.
                    If Text1.IntersectsWith(Text2) Then
                        rTextList(TextX) = Rectangle.Union(CType(rTextList(TextX), Rectangle), CType(rTextList(TextY), Rectangle))
                        rTextList.RemoveAt(TextY)
                        Nagare = True
                        Exit For
                    End If
                Next
            Next
        Loop While Nagare
        Return rTextList.Count
    End Function
    ''' <summary>
    ''' True when GroupList holds at least one Picture group; GroupList must already be built.
    ''' </summary>
    Public Function IsPicture() As Boolean
        Dim rGroup As CGroup
        For Each rGroup In Me.GroupList
            If rGroup.GroupStatus = CGroup.eGroupStatus.Picture Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when GroupList holds at least one Text group.
    ''' </summary>
    Public Function IsText() As Boolean
        Dim rGroup As CGroup
        For Each rGroup In Me.GroupList
            If rGroup.GroupStatus = CGroup.eGroupStatus.Text Then Return True
        Next
        Return False
    End Function
    Public Function IsSingle() As Integer
        Return IsSingle(Me.GroupList)
    End Function
    ''' <summary>
    ''' Returns a line count only when exactly one Text group exists; otherwise 0.
    ''' </summary>
    Public Function IsSingle(ByRef rGroupList As ArrayList) As Integer
        'ページ頭折りのみを調べる
        Dim TextGroupList As New ArrayList
        Dim Group As CGroup
        For Each Group In rGroupList
            If Group.GroupStatus = CGroup.eGroupStatus.Text Then
                TextGroupList.Add(Group)
            End If
        Next
        If TextGroupList.Count = 1 Then
            Return IsSingle(CType(TextGroupList(0), CGroup))
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the number of composed lines when the group contains both a page-head and a
    ''' page-foot line, and 0 otherwise.
    ''' </summary>
    Public Function IsSingle(ByRef curGroup As CGroup) As Integer
        'ページ頭折りのみを調べる
        Dim bStart As Boolean = False
        Dim bEnd As Boolean = False
        Dim n As Integer
        With curGroup
            Dim rComp As CCompTate
            For Each rComp In .CompTategaki
                If rComp.IsPageHead Then bStart = True
                If rComp.IsPageFoot Then bEnd = True
                n += 1
            Next
            If bStart And bEnd Then
                Return n
            Else
                Return 0
            End If
        End With
    End Function
    ''' <summary>
    ''' Samples Setting.カラーページ検出サンプル数 random pixels using VB's Rnd and reports Color as soon as one
    ''' sample has green or blue more than 30 away from red. A pixel of (200,160,150) qualifies,
    ''' since the difference is 40. Zero samples always gives Novel.
    ''' </summary>
    Public Function IsColor(ByRef rImage As Bitmap) As ePageStatus
        Dim x As Integer
        Dim y As Integer
        Dim n As Integer
        Dim c As Color
        If Me.Setting.カラーページ検出サンプル数 > 0 Then
            For n = 1 To Me.Setting.カラーページ検出サンプル数
                ' Rnd draws from the shared VB generator, so the sampled positions depend on its
                ' current state.
                x = CType(Rnd() * (rImage.Width - 1), Integer)
                y = CType(Rnd() * (rImage.Height - 1), Integer)
                c = rImage.GetPixel(x, y)
                If Math.Abs(CInt(c.G) - CInt(c.R)) > 30 OrElse Math.Abs(CInt(c.B) - CInt(c.R)) > 30 Then Return ePageStatus.Color
            Next
        End If
        Return ePageStatus.Novel
    End Function

    ''' <summary>
    ''' Binarises channel ch: a byte within BWLevelDown..BWLevelUp becomes foreground, or background
    ''' when bRev is set. With bTrim, the margins from Setting stay background. HLiner and VLiner
    ''' are recounted at the same time. With Down 0 and Up 128, byte 90 is foreground and 200 is
    ''' not; bRev swaps the two.
    ''' </summary>
    Public Sub MakeBW(ByVal BWLevelUp As Integer, ByVal BWLevelDown As Integer, ByVal ch As Integer, ByVal bRev As Boolean, Optional ByVal bTrim As Boolean = True)
        Dim nBW As Long
        Dim nHozon As Long
        Dim x As Integer
        Dim y As Integer
        ' The margins cut the scanned area from each side; a pixel inside a margin is never set
        ' and never counted.
        Dim x0 As Integer = IIf(bTrim, Me.Setting.スキャン範囲_余白左, 0)
        Dim x2 As Integer = IIf(bTrim, Me.Width - Me.Setting.スキャン範囲_余白右 - 1, Me.Width - 1)
        Dim y0 As Integer = IIf(bTrim, Me.Setting.スキャン範囲_余白上, 0)
        Dim y2 As Integer = IIf(bTrim, Me.Height - Me.Setting.スキャン範囲_余白下 - 1, Me.Height - 1)
        Dim pos As Integer
        ' Both arrays are reallocated, so stale values from a previous image cannot survive.
        Me.BW = New Boolean((Me.Width * Me.Height)) {}
        Me.HLiner = New Long((Me.Width - 1)) {}
        Me.VLiner = New Long((Me.Height - 1)) {}
        nHozon = 0
        nBW = Me.Width * Me.Height
        If bRev Then
            For y = y0 To y2
                For x = x0 To x2
                    pos = Me.MyStride * y + x * Me.MyBitWide + ch
                    If Me.BitImage(pos) <= BWLevelUp And Me.BitImage(pos) >= BWLevelDown Then
                        Me.BW(x + y * Me.Width) = False
                    Else
                        Me.BW(x + y * Me.Width) = True
                        Me.HLiner(x) += 1
                        Me.VLiner(y) += 1
                        nHozon += 1
                    End If
                Next
            Next
        Else
            For y = y0 To y2
                For x = x0 To x2
                    pos = Me.MyStride * y + x * Me.MyBitWide + ch
                    If Me.BitImage(pos) <= BWLevelUp And Me.BitImage(pos) >= BWLevelDown Then
                        Me.BW(x + y * Me.Width) = True
                        Me.HLiner(x) += 1
                        Me.VLiner(y) += 1
                        nHozon += 1
                    Else
                        Me.BW(x + y * Me.Width) = False
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Renders BW as a black-on-white 24-bit bitmap by overwriting a copy of BitImage. It relies on
    ''' BitImage having come from a 24-bit image of the same size, so that the copied stride matches
    ''' the new bitmap.
    ''' </summary>
    Public Function GetBWImage() As Bitmap
        Dim v As Integer
        Dim x As Integer
        Dim my As Integer
        Dim Temp As Byte() = CType(Me.BitImage.Clone, Byte())
        Dim rImage As Bitmap
        Dim rc As Rectangle
        Dim byt As Integer

        For v = 0 To Height - 1
            For x = 0 To Width - 1
                my = MyStride * v + x * MyBitWide
                For byt = 0 To 2
                    If (BW(x + v * Width)) Then
                        Temp(my + byt) = 0
                    Else
                        Temp(my + byt) = 255
                    End If
                Next byt
                Temp(my + 3) = 255
            Next
        Next

        rImage = New _
            Bitmap(Width, Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        rc = New Rectangle(0, 0, Width, Height)
        Dim bmpDat As BitmapData = rImage.LockBits(rc, ImageLockMode.WriteOnly, rImage.PixelFormat)
        Dim chpPtr As IntPtr = bmpDat.Scan0
        ' The byte count uses the stride recorded for BitImage, which is why the layouts must
        ' match.
        Dim nLen As Integer = Height * MyStride
        System.Runtime.InteropServices.Marshal.Copy(Temp, 0, chpPtr, nLen)
        rImage.UnlockBits(bmpDat)
        Return rImage
    End Function
    ''' <summary>
    ''' Returns the median, averaging the two middle values for an even count and rounding the
    ''' result to a Long. Array.Sort reorders the caller's array in place. [5,1,9,3] gives 4,
    ''' [7,2,4] gives 4, and Nothing gives 0.
    ''' </summary>
    Public Shared Function GetCenterValue(ByVal Values As Long()) As Long
        If Values Is Nothing Then Return Nothing
        Array.Sort(Values)
        Dim n As Integer
        n = ((Values.Length - 1) \ 2)
        If Values.Length Mod 2 = 0 Then
            Return (Values(n) + Values(n + 1)) / 2
        Else
            Return Values(n)
        End If
    End Function
    ''' <summary>
    ''' Rectangle of the first Nombre group in GroupList.
    ''' </summary>
    Public Function GetNombreRectangle() As Rectangle
        Return GetNombreRect(Me.GroupList)
    End Function
    ''' <summary>
    ''' Without a Nombre group the function reaches its end and returns an empty Rectangle.
    ''' </summary>
    Public Function GetNombreRect(ByRef rGroupList As ArrayList) As Rectangle
        For Each NombreGroup As CGroup In rGroupList
            If NombreGroup.GroupStatus = CGroup.eGroupStatus.Nombre Then
                Return NombreGroup.Rect
            End If
        Next
    End Function
    Public Function GetNombreGroup() As CGroup
        Return GetNombreGroup(Me.GroupList)
    End Function
    ''' <summary>
    ''' Returns the first Nombre group, or Nothing when there is none.
    ''' </summary>
    Public Function GetNombreGroup(ByRef rGroupList As ArrayList) As CGroup
        For Each NombreGroup As CGroup In rGroupList
            If NombreGroup.GroupStatus = CGroup.eGroupStatus.Nombre Then
                Return NombreGroup
            End If
        Next
    End Function
    Public Function GetWithoutNombreRectangle() As Rectangle
        Return GetWithoutNombreRectangle(Me.GroupList)
    End Function
    ''' <summary>
    ''' Union of all groups except Nombre and None; an empty list returns (0,0,0,0).
    ''' </summary>
    Public Function GetWithoutNombreRectangle(ByRef rGroupList As ArrayList) As Rectangle
        Dim BuffRect As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Group As CGroup
        For Each Group In rGroupList
            If Group.GroupStatus <> CGroup.eGroupStatus.Nombre And Group.GroupStatus <> CGroup.eGroupStatus.None Then
                ' A zero-width accumulator means nothing has been collected yet, so the group
                ' rectangle is taken as is.
                If BuffRect.Width = 0 Then
                    BuffRect = Group.Rect
                Else
                    BuffRect = Rectangle.Union(BuffRect, Group.Rect)
                End If
            End If
        Next
        Return BuffRect
    End Function
    Public Function GetTextRectangle() As Rectangle
        Return GetTextRectangle(Me.GroupList)
    End Function
    ''' <summary>
    ''' Union of all Text group rectangles, or (0,0,0,0) when there are none.
    ''' </summary>
    Public Function GetTextRectangle(ByRef rGroupList As ArrayList) As Rectangle
        Dim BuffRect As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Group As CGroup
        For Each Group In rGroupList
            If Group.GroupStatus = CGroup.eGroupStatus.Text Then
                If BuffRect.Width = 0 Then
                    BuffRect = Group.Rect
                Else
                    BuffRect = Rectangle.Union(BuffRect, Group.Rect)
                End If
            End If
        Next
        Return BuffRect
    End Function
    Public Function GetRectangle() As Rectangle
        Return GetRectangle(Me.GroupList)
    End Function
    ''' <summary>
    ''' Union of every group rectangle, whatever its status.
    ''' </summary>
    Public Function GetRectangle(ByRef rGroupList As ArrayList) As Rectangle
        Dim BuffRect As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Group As CGroup
        For Each Group In rGroupList
            If BuffRect.Width = 0 Then
                BuffRect = Group.Rect
            Else
                BuffRect = Rectangle.Union(BuffRect, Group.Rect)
            End If
        Next
        Return BuffRect
    End Function
    ''' <summary>
    ''' Returns the item before value, or Nothing when value is first; value is expected to be in
    ''' the list.
    ''' </summary>
    Private Shared Function GetPrevItem(ByRef arry As System.Collections.ArrayList, ByRef value As Object) As Object
        Dim n As Integer = arry.IndexOf(value)
        If n = 0 Then Return Nothing
        Return arry.Item(n - 1)
    End Function
    ''' <summary>
    ''' Returns the item after value, or Nothing when value is last; value is expected to be in the
    ''' list.
    ''' </summary>
    Private Shared Function GetNextItem(ByRef arry As System.Collections.ArrayList, ByRef value As Object) As Object
        Dim n As Integer = arry.IndexOf(value)
        If n = arry.Count - 1 Then Return Nothing
        Return arry.Item(n + 1)
    End Function
    ''' <summary>
    ''' Builds a new list with value placed before every item that is the same object as nextValue,
    ''' compared by reference. The caller's variable is repointed, so other holders of the old list
    ''' see no change.
    ''' </summary>
    Private Shared Sub InsertPrev(ByRef arry As System.Collections.ArrayList, ByRef nextValue As Object, ByRef value As Object)
        Dim arrayList As New ArrayList
        Dim item1 As Object
        For Each item1 In arry
            If item1 Is nextValue Then arrayList.Add(value)
            arrayList.Add(item1)
        Next
        arry = arrayList
    End Sub
    ''' <summary>
    ''' Same as InsertPrev, but value goes after each reference-equal match of prevValue.
    ''' </summary>
    Private Shared Sub InsertNext(ByRef arry As System.Collections.ArrayList, ByRef prevValue As Object, ByRef value As Object)
        Dim arrayList As New ArrayList
        Dim item1 As Object
        For Each item1 In arry
            arrayList.Add(item1)
            If item1 Is prevValue Then arrayList.Add(value)
        Next
        arry = arrayList
    End Sub
    ''' <summary>
    ''' Returns the first installed GDI+ encoder whose MIME type matches exactly, such as
    ''' "image/jpeg", or Nothing when none does.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal mineType As String) As System.Drawing.Imaging.ImageCodecInfo
        Dim codecs As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders
        Dim c As ImageCodecInfo
        For Each c In codecs
            If c.MimeType = mineType Then
                Return c
            End If
        Next
        Return Nothing
    End Function
End Class
