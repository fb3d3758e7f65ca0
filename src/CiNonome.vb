Partial Public Class CiNonome
    ''' <summary>
    ''' Laid-out output pages, each a CPageInfo; NewPage appends to this list.
    ''' </summary>
    Public Pages As New ArrayList()
    ''' <summary>
    ''' Output page size in pixels, used both for the page bitmap and for every fit test.
    ''' </summary>
    Public Width As Integer = 600
    Public Height As Integer = 800
    ''' <summary>
    ''' True selects vertical text, where characters advance downward and columns advance from right
    ''' to left.
    ''' </summary>
    Private bTategaki As Boolean = True
    Private Setting As CMeTilSetting
    Private MeTilOption As CMeTilOption
    Private DocInfo As CDocInfo.sDocInfo
    ''' <summary>
    ''' Size of one character cell. Analyze2Page replaces these with the estimated size for each
    ''' source.
    ''' </summary>
    Private MojiWidth As Integer = 20
    Private MojiHeight As Integer = 20
    ''' <summary>
    ''' Spacing added to a character cell: SkipWidth on the horizontal axis and SkipHeight on the
    ''' vertical one. In vertical text, SkipWidth therefore separates columns.
    ''' </summary>
    Private SkipWidth As Integer = 10
    Private SkipHeight As Integer = 0
    Private yohakuU As Integer = 10
    Private yohakuD As Integer = 10
    Private yohakuL As Integer = 10
    Private yohakuR As Integer = 10
    ''' <summary>
    ''' Number of cells a new line is indented by after a break.
    ''' </summary>
    Private DownChar As Integer = 0
    Private cur_memo As String = ""
    Private curPage As CPageInfo = Nothing

    Public Structure sFileInfo
        Dim BaseFilename As String
        Dim ArcMode As Arc.eArcMode
        Dim Path As String
        Dim Filename As String
        Dim Len As Long
        Dim Memo As String
    End Structure
    ''' <summary>
    ''' Source files in the order they were added; GetSrcImage looks up an element's Index in this
    ''' list.
    ''' </summary>
    Private FileLib As New ArrayList
    ''' <summary>
    ''' One-entry cache holding the FileLib index and the decoded bitmap last loaded by GetSrcImage,
    ''' so consecutive elements from the same source decode it only once.
    ''' </summary>
    Private curIndex As Integer = -1
    Private curImage As Bitmap = Nothing

    Public Sub New(ByRef rSetting As CMeTilSetting, _
                   ByRef rMeTilOption As CMeTilOption, _
                   ByRef rDocInfo As CDocInfo.sDocInfo, _
                   ByVal rWidth As Integer, _
                   ByVal rHeight As Integer)
        Setting = rSetting
        MeTilOption = rMeTilOption
        DocInfo = rDocInfo
        Width = rWidth
        Height = rHeight
        FileLib.Clear()
        Pages.Clear()
    End Sub
    Partial Public Class CPageInfo
        Public Parent As CiNonome
        ''' <summary>
        ''' Position of the next character on this page, in pixels.
        ''' </summary>
        Public cur As Point
        Public Elaments As ArrayList
        Public bNull As Boolean
        ''' <summary>
        ''' Set by CrLf. While it is True, CrLf(False) does nothing, so repeated break requests
        ''' produce a single break.
        ''' </summary>
        Public bCrLf As Boolean

        Structure sElament
            Dim Index As Integer
            Dim srcRect As Rectangle
            Dim descRect As Rectangle
        End Structure

        ''' <summary>
        ''' Renders the page. It makes a 24-bit bitmap of the parent's size, clears it to the
        ''' background colour, then copies each element from srcRect of its source image into
        ''' descRect. Any scaling happens here when the two rectangles differ in size.
        ''' </summary>
        Function GetPageImage() As Bitmap
            Dim tmpBmp As New Bitmap(Parent.Width, Parent.Height, Imaging.PixelFormat.Format24bppRgb)
            Dim gr As Graphics = Graphics.FromImage(tmpBmp)
            gr.Clear(Parent.MeTilOption.背景色)
            For Each elment As sElament In Elaments
                Dim tmpSrcBmp As Bitmap = GetSrcImage(elment.Index)
                If tmpSrcBmp IsNot Nothing Then gr.DrawImage(tmpSrcBmp, elment.descRect, elment.srcRect, GraphicsUnit.Pixel)
            Next
            gr.Dispose()
            Return tmpBmp
        End Function
        Function GetSrcImage(ByVal Index As Integer) As Bitmap
            ' A cache hit returns the same bitmap without reopening the source.
            If Index = Parent.curIndex Then Return Parent.curImage
            Dim strmData As IO.Stream = Nothing
            Dim tmpFile As sFileInfo = CType(Parent.FileLib(Index), sFileInfo)
            ' Plain files are opened from Path and Filename. Archive entries are extracted into
            ' memory, with Len passed as the size.
            If tmpFile.ArcMode = Arc.eArcMode.File Then
                Try
                    'ファイルモード
                    strmData = New IO.FileStream(tmpFile.Path & "\" & tmpFile.Filename, IO.FileMode.Open, IO.FileAccess.Read)
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                'アーカイブ
                Dim tmpData() As Byte = Arc.GetArchiveMem(tmpFile.ArcMode, _
                                                          0, _
                                                          tmpFile.BaseFilename, _
                                                          tmpFile.Path, _
                                                          tmpFile.Filename, _
                                                          tmpFile.Len, _
                                                          Parent.Setting._圧縮_unzip32ダメ文字対策)
                ' A failure to open, extract or decode returns Nothing and leaves the cache as it
                ' was.
                If tmpData Is Nothing Then Return Nothing
                strmData = New IO.MemoryStream(tmpData)
            End If
            Dim tmpImage As Bitmap
            Try
                ' GDI+ reads a decoded image's stream again when it draws, so the cache keeps a copy
                ' that outlives the stream closed below.
                Using tmpSrc As Image = Bitmap.FromStream(strmData)
                    tmpImage = New Bitmap(tmpSrc)
                End Using
            Catch ex As Exception
                strmData.Close()
                Return Nothing
            End Try
            If Parent.curImage IsNot Nothing Then Parent.curImage.Dispose()
            Parent.curImage = tmpImage
            strmData.Close()
            strmData.Dispose()
            ' The cache is updated only after a successful decode.
            Parent.curIndex = Index
            Return Parent.curImage
        End Function

        ''' <summary>
        ''' Decides whether a character needs a line break before it, by testing where the next cell
        ''' would end. Example (vertical, Height 800, yohakuD 10, MojiHeight 20, SkipHeight 0, cur.Y
        ''' 750): tmpY is 770. An IsUpKinsoku character breaks, since 770 &gt; 800 - 10 - 30 = 760.
        ''' An ordinary character does not, since 770 &lt;= 780.
        ''' </summary>
        Function TestCrLf(ByRef moji As CCompMoji) As Boolean
            Dim rectMoji As Rectangle = moji.Rect
            Dim tmpX As Integer = cur.X
            Dim tmpY As Integer = cur.Y
            If Parent.bTategaki Then
                tmpY += Parent.MojiHeight + Parent.SkipHeight
            Else
                tmpX += Parent.MojiWidth + Parent.SkipWidth
            End If

            '禁則の場合は無条件で処理の手間に流す
            If moji.IsDownKinsoku Then Return False

            If moji.IsUpKinsoku Then
                '上がり禁則の場合、文字が１つか２つしか無ければ改行
                If Parent.bTategaki Then
                    If tmpY > Parent.Height - Parent.yohakuD - (Parent.MojiHeight * 1.5) Then Return True
                Else
                    If tmpX > Parent.Width - Parent.yohakuR - (Parent.MojiWidth * 1.5) Then Return True
                End If
            End If

            '禁則以外は普通に枠判定
            If Parent.bTategaki Then
                Return tmpY > Parent.Height - Parent.yohakuD - (Parent.MojiHeight * 0.5)
            Else
                Return tmpX > Parent.Width - Parent.yohakuR - (Parent.MojiWidth * 0.5)
            End If
        End Function
        ''' <summary>
        ''' Starts a new line and returns True when that line no longer fits on the page; callers
        ''' respond by starting a new page. In vertical text each call moves X left by MojiWidth +
        ''' SkipWidth (30 when these are 20 and 10) and resets Y to the top margin plus DownChar
        ''' cells.
        ''' </summary>
        Function CrLf(Optional ByVal bForce As Boolean = False) As Boolean
            If (Not bForce) And bCrLf Then Return False
            bCrLf = True

            If Parent.bTategaki Then
                cur.X -= Parent.MojiWidth + Parent.SkipWidth
                cur.Y = Parent.yohakuU + ((Parent.MojiHeight + Parent.SkipHeight) * Parent.DownChar)
            Else
                cur.Y += Parent.MojiHeight + Parent.SkipHeight
                cur.X = Parent.yohakuL + ((Parent.MojiWidth + Parent.SkipWidth) * Parent.DownChar)
            End If
            If Parent.bTategaki Then
                Return cur.X < Parent.yohakuR
            Else
                Return cur.Y > Parent.Height - Parent.yohakuD - (Parent.MojiHeight + Parent.SkipHeight)
            End If

        End Function
    End Class
    ''' <summary>
    ''' Lays out one source image's text groups onto the running pages. Pages and the character
    ''' position carry over between calls, so successive sources flow on as one continuous text.
    ''' </summary>
    Function Analyze2Page(ByRef NovelAnalyze As CMeTilAnalyze, _
                          ByRef GroupList As ArrayList, _
                          ByVal EstMoji As Size, _
                          ByVal FileInfo As sFileInfo) As Boolean
        MojiWidth = EstMoji.Width
        MojiHeight = EstMoji.Height

        'とりあえず新しいノーム飛(ページ)を作る
        If Pages.Count = 0 Then
            curPage = NewPage()
        End If

        ' Added before layout, so this source's index in FileLib is Count - 1.
        FileLib.Add(FileInfo)

        Dim rectNombe As New Rectangle(0, 0, 0, 0)
        Dim bHead As Boolean = True

        ' Records the rectangle of the first Nombre group and stops looking.
        For Each group As CGroup In GroupList
            Select Case group.GroupStatus
                Case CGroup.eGroupStatus.Nombre
                    rectNombe = group.Rect
                    Exit For
            End Select
        Next

        'ページ内処理
        For Each group As CGroup In GroupList
            Select Case group.GroupStatus
                Case CGroup.eGroupStatus.Text
                    For Each comp As CCompTate In group.CompTategaki
                        ' A component marked as page head starts a new page unless the current
                        ' page is still marked bNull. A component marked as head first gets a line
                        ' break, and a new page if that break overflows.
                        If comp.IsPageHead AndAlso (Not curPage.bNull) Then
                            curPage = NewPage()
                        ElseIf comp.IsHead AndAlso (Not curPage.bCrLf) AndAlso (curPage.CrLf(False)) Then
                            curPage = NewPage()
                        End If
                        If comp.IsDown Then
                        End If
                        For Each moji As CCompMoji In comp.MojiList
                            ' Each character may first need a line break. If AddMoji reports True,
                            ' layout also moves on to a new page.
                            If curPage.TestCrLf(moji) AndAlso (curPage.CrLf(False)) Then
                                'ノーム飛(ページ)を作る
                                curPage = NewPage()
                            End If
                            If curPage.AddMoji(moji) Then
                                'ノーム飛(ページ)を作る
                                curPage = NewPage()
                            End If
                        Next
                        ' After the component, a page foot forces a new page. A foot or AddCr ends
                        ' the line, and again opens a new page on overflow.
                        If comp.IsPageFoot AndAlso (Not curPage.bNull) Then
                            curPage = NewPage()
                        ElseIf (comp.IsFoot Or comp.IsAddCr) AndAlso (Not curPage.bCrLf) Then
                            If curPage.CrLf(False) Then 'ノーム飛(ページ)を作る
                                curPage = NewPage()
                            End If
                            If comp.IsAddCr AndAlso (curPage.CrLf(True)) Then  'ノーム飛(ページ)を作る
                                curPage = NewPage()
                            End If
                        End If
                    Next
                ' Picture groups and all other kinds are not laid out.
                Case CGroup.eGroupStatus.Picture
                Case Else
            End Select
        Next
    End Function
    ''' <summary>
    ''' Every page is created here: it is constructed with this object and appended to Pages.
    ''' </summary>
    Private Function NewPage() As CPageInfo
        Dim tmpPage As New CPageInfo(Me)
        Pages.Add(tmpPage)
        Return tmpPage
    End Function
End Class
