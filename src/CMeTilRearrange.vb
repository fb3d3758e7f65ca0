Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class CMeTilRearrange

    ''' <summary>
    ''' Shared settings for layout, margins, output format and sequence numbering; every Get* helper
    ''' and the layout math read from it.
    ''' </summary>
    Public Setting As CMeTilSetting
    Public MeTilOption As CMeTilOption
    ''' <summary>
    ''' True while the current output page holds drawn content that has not been saved yet; the
    ''' drawing routines set it and SaveNumber and SaveImage clear it, so it is the signal that a
    ''' page must be flushed before a new one begins.
    ''' </summary>
    Public Enabled As Boolean = False
    ''' <summary>
    ''' Counts every page passed to SaveNumber, whether drawn or only counted, including pages made
    ''' from delayed pictures.
    ''' </summary>
    Public PageCount As UInt32
    ''' <summary>
    ''' Sequence number used in output file names; it counts down instead of up when the
    ''' reverse-numbering setting is on (see StartRelocation).
    ''' </summary>
    Public SaveCount As UInt32
    ''' <summary>
    ''' Set when at least one picture has been cropped into DelayImage and is waiting to be emitted
    ''' as its own page at the next SaveNumber.
    ''' </summary>
    Public bPictureDelay As Boolean = False
    Public DelayImage As New ArrayList
    ''' <summary>
    ''' When True, SaveImage keeps a clone of each finished page in ImageBank instead of passing it
    ''' to ImageDoc.
    ''' </summary>
    Public bImageBank As Boolean
    Public ImageBank As New ArrayList
    Public OutPath As String
    ''' <summary>
    ''' False runs the whole layout without drawing or writing images: only counters advance and,
    ''' for PDF, page info is recorded. True performs the real drawing and output.
    ''' </summary>
    Public bRelocation As Boolean
    Public m_OutPreview As Panel
    Public bPreview As Boolean = False
    Public m_NovelAnalyze As CMeTilAnalyze
    ''' <summary>
    ''' Working canvas at the reduced size Width x Height; GDI+ drawing targets it directly while
    ''' character copies go into BitImage, so the two are synced with Bit2OutWork and OutWork2Bit.
    ''' </summary>
    Public m_OutWork As Bitmap
    Public BW() As Boolean
    ''' <summary>
    ''' Raw 24bpp pixel bytes of m_OutWork, laid out row by row with MyStride bytes per row and
    ''' MyBitWide bytes per pixel.
    ''' </summary>
    Public BitImage() As Byte
    Public MyStride As Integer
    Public MyBitWide As Integer
    ''' <summary>
    ''' Output scale factor; 出力画像拡大率 200 gives 2.0, so a 600x800 output is laid out on a 300x400
    ''' canvas with all margins and gaps halved, then enlarged back in SaveImage.
    ''' </summary>
    Public Zoom As Single
    Public Width As Integer
    Public Height As Integer
    ''' <summary>
    ''' Final output size from the settings, before division by Zoom; SaveImage scales pages back to
    ''' it.
    ''' </summary>
    Public OrignalWidth As Integer
    Public OrignalHeight As Integer
    ''' <summary>
    ''' Marks the current page as an illustration page; together with IsColor it selects which
    ''' per-page format, quality, depth, dither and gray settings the Get* helpers return.
    ''' </summary>
    Public IsPicture As Boolean
    Public IsColor As Boolean

    ''' <summary>
    ''' Output container derived from the format setting in StartRelocation; only the PDF case
    ''' changes how ImageDoc is created and how SaveNumber behaves in a counting run.
    ''' </summary>
    Private DocMode As eDocMode = eDocMode.File

    Private ImageDoc As CImage2Doc
    Private FileInfo As CImage2Doc.sFileInfo
    Private DocInfo As CDocInfo.sDocInfo

    ''' <summary>
    ''' Set right after a column or page break so a following paragraph-head line does not break the
    ''' column a second time.
    ''' </summary>
    Dim bOffHeadCr As Boolean = False
    ''' <summary>
    ''' Set when one character has been allowed past the bottom limit for line-break rules; it is
    ''' cleared at every new column so only one such overflow happens per column.
    ''' </summary>
    Dim bOffKinsoku As Boolean = False
    ''' <summary>
    ''' Current pen position on the canvas in working pixels; columns are placed right to left, so
    ''' iCurX decreases as each vertical line is finished while icurY runs downward within a column.
    ''' </summary>
    Dim iCurX As Integer
    Dim icurY As Integer
    ''' <summary>
    ''' Number of Relocation calls since StartRelocation; iRulerMax holds the limit passed in by the
    ''' caller.
    ''' </summary>
    Dim iRulerCount As Integer = 0
    Dim iRulerMax As Integer = 0

    ''' <summary>
    ''' Bookmark text for the next saved page; Relocation keeps the first non-empty memo and
    ''' SaveNumber clears it after use.
    ''' </summary>
    Dim m_Memo As String = ""

    ''' <summary>
    ''' Margins and spacing in working pixels; StartRelocation recomputes them from the settings
    ''' divided by Zoom, so these initial values matter only before that call.
    ''' </summary>
    Private _出力余白左 As Integer = 20
    Private _出力余白右 As Integer = 20
    Private _出力余白上 As Integer = 20
    Private _出力余白下 As Integer = 20
    Private _字間 As Integer = 0
    Private _行間ピクセル As Integer = 15
    Private _段下げ高さ As Integer = 30

    ''' <summary>
    ''' Keeps references to the settings and document info; for a 90 degree output rotation the
    ''' stored page width and height are swapped to match the rotated images SaveImage produces.
    ''' </summary>
    Public Sub New(ByRef rSetting As CMeTilSetting, _
                    ByRef rMeTilOption As CMeTilOption, _
                    ByRef rFileInfo As CImage2Doc.sFileInfo, _
                    ByRef rDocInfo As CDocInfo.sDocInfo)
        Setting = rSetting
        MeTilOption = rMeTilOption
        FileInfo = rFileInfo
        DocInfo = rDocInfo

        If Setting.出力画像回転 = CMeTilSetting.e回転.時計回り Or Setting.出力画像回転 = CMeTilSetting.e回転.反時計回り Then
            FileInfo.width = rFileInfo.height
            FileInfo.height = rFileInfo.width
        End If
    End Sub
    ''' <summary>
    ''' Frees banked page images and the working canvas; bitmaps still waiting in DelayImage are not
    ''' released here.
    ''' </summary>
    Public Sub Dispose()
        Dim bmp As Bitmap
        For Each bmp In ImageBank
            bmp.Dispose()
        Next
        If m_OutWork IsNot Nothing Then m_OutWork.Dispose()

    End Sub
    ''' <summary>
    ''' Prepares a run: sizes the working canvas, scales margins, chooses the container and creates
    ''' or starts ImageDoc, then resets counters. For PDF output ImageDoc is created only in a
    ''' counting run (bRelocation False), and a drawing run reuses it and calls StartDoc, so a
    ''' counting run must come first. Returns False when StartDoc fails.
    ''' </summary>
    Public Function StartRelocation(ByVal rOutPath As String, _
                                    ByVal bImageBank As Boolean, _
                                    ByRef rOutPreview As Panel, _
                                    ByVal bRelocation As Boolean, _
                                    ByVal rRulerMax As Integer) As Boolean

        Zoom = Setting.出力画像拡大率 / 100.0#
        Me.OrignalWidth = Setting.出力画像サイズ.Width
        Me.OrignalHeight = Setting.出力画像サイズ.Height
        ' Dividing by Zoom makes the working canvas smaller for enlargement above 100 and larger
        ' below it.
        Width = OrignalWidth / Zoom
        Height = OrignalHeight / Zoom

        _出力余白左 = Setting.出力余白左 / Zoom
        _出力余白右 = Setting.出力余白右 / Zoom
        _出力余白上 = Setting.出力余白上 / Zoom
        _出力余白下 = Setting.出力余白下 / Zoom

        _字間 = Setting.字間 / Zoom
        _行間ピクセル = Setting.行間ピクセル / Zoom
        _段下げ高さ = Setting.段下げ高さ / Zoom
        iRulerCount = 0
        iRulerMax = rRulerMax

        Select Case Setting.出力画像形式
            Case CMeTilSetting.e画像形式.PDF
                DocMode = eDocMode.PDF
            Case CMeTilSetting.e画像形式.LRF
                DocMode = eDocMode.LRF
            Case CMeTilSetting.e画像形式.Lha
                DocMode = eDocMode.Lha
            Case CMeTilSetting.e画像形式.Zip
                DocMode = eDocMode.Zip
            Case Else
                DocMode = eDocMode.File
        End Select
        ' A counting run never calls StartDoc, so nothing is opened until the drawing run.
        Me.bRelocation = bRelocation
        If bRelocation = False Then
            If DocMode = eDocMode.PDF Then
                ImageDoc = New CImage2Doc(FileInfo, DocInfo)
            End If
        Else
            If DocMode <> eDocMode.PDF Then
                ImageDoc = New CImage2Doc(FileInfo, DocInfo)
            End If
            If ImageDoc.StartDoc() = False Then
                Return False
            End If
        End If
        Me.bImageBank = bImageBank
        ' Images banked by an earlier run are released before the bank is refilled.
        Dim bmp As Bitmap
        For Each bmp In ImageBank
            bmp.Dispose()
        Next

        ImageBank.Clear()

        OutPath = rOutPath
        m_OutPreview = rOutPreview
        bPreview = (m_OutPreview IsNot Nothing)

        If m_OutWork IsNot Nothing Then m_OutWork.Dispose()
        m_OutWork = New Bitmap(Width, Height, PixelFormat.Format24bppRgb)
        ' Loads the blank canvas into BitImage and records its stride before any character is
        ' copied.
        OutWork2Bit()
        m_Memo = ""
        PageCount = 0
        ' With reverse numbering the counter starts one past the largest number of the chosen
        ' width: with 3 digits it starts at 1000 and the first saved page gets 999.
        If (Setting._連番反転) Then
            SaveCount = 10 ^ Setting.連番桁数
        Else
            SaveCount = 0
        End If
        IsPicture = False
        IsColor = False

        Return True
    End Function

    ''' <summary>
    ''' Lays out one analysed source page. A page with only one picture and no vertical text becomes
    ''' its own output page or is deferred into DelayImage; otherwise each vertical group is
    ''' reflowed into columns by RelocationTate, carrying pending content across calls.
    ''' </summary>
    Public Sub Relocation(ByRef NovelAnalyze As CMeTilAnalyze, _
                            ByRef rGroupList As ArrayList, _
                            ByVal EstMoji As Size, _
                            ByVal Memo As String)

        Dim refTextRect As New Rectangle(0, 0, 0, 0)
        Dim bPageLeft As Boolean = True

        ' The rectangle of the first page-number group is kept as the source of the page number
        ' pasted onto output pages; if there is none it stays empty and no number is pasted.
        For Each Group As CGroup In rGroupList
            Select Case Group.GroupStatus
                Case CGroup.eGroupStatus.Nombre
                    refTextRect = Group.Rect
                    Exit For
            End Select
        Next
        If m_Memo = "" Then m_Memo = Memo

        ' Illustration page: either cropped and deferred, or written at once as a separate output
        ' page.
        If IsPictureOnly(rGroupList) Then
            If Setting.挿絵遅延配置 <> 0 Then
                Dim PictureRect As Rectangle = GetPictureRect(rGroupList)
                ' Optionally shrinks the picture rectangle to its content, ignoring specks below
                ' the noise size, before the margin is grown back by 領域膨張サイズ on every side.
                If Setting._再配置時領域最小化 Then PictureRect = NovelAnalyze.GetMinRectEX(PictureRect, Setting.除外ゴミサイズ)    '挿絵再配置時に余白の最小化
                ' A zero-width rectangle means nothing was found, so nothing is deferred.
                If PictureRect.Width > 0 Then
                    PictureRect.Inflate(Setting.領域膨張サイズ, Setting.領域膨張サイズ)
                    Dim imgPiece As Bitmap = ImageTrim(NovelAnalyze.Image, PictureRect)
                    DelayImage.Add(imgPiece)
                    bPictureDelay = True
                End If
            Else
                ' Pending text must be saved first so the picture does not share its page.
                If Enabled Then
                    Bit2OutWork()
                    SaveNumber(m_OutWork, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither(), GetGray())
                    OutPreview(m_OutPreview, m_OutWork)
                    Enabled = False
                End If
                IsPicture = True
                ImageFit(NovelAnalyze.Image, GetPictureRect(rGroupList))
                If bRelocation Then
                    ' Color detection only matters for container formats, which have separate
                    ' settings for color pages; plain image formats always use the single setting.
                    If Setting.出力画像形式 = CMeTilSetting.e画像形式.複合 Or _
                    Setting.出力画像形式 = CMeTilSetting.e画像形式.PDF Or Setting.出力画像形式 = CMeTilSetting.e画像形式.LRF Or _
                    Setting.出力画像形式 = CMeTilSetting.e画像形式.Lha Or Setting.出力画像形式 = CMeTilSetting.e画像形式.Zip Then
                        IsColor = IsColorImage(m_OutWork)
                    Else
                        IsColor = False
                    End If
                End If
                ' The picture page is saved directly; SaveNumber writes it only if Enabled was set
                ' by ImageFit, which in a counting run sets it without drawing.
                SaveNumber(m_OutWork, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither(), GetGray())
                OutPreview(m_OutPreview, m_OutWork)
                Enabled = False
            End If
        Else
            ' When pictures are waiting and no text is pending, calling SaveNumber with Nothing
            ' writes no text page but emits the waiting pictures before this page's text starts.
            If Setting.挿絵遅延配置 <> 0 Then
                If Enabled = False Then
                    If bPictureDelay Then SaveNumber(Nothing, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither(), GetGray())
                End If
            End If
            ' Horizontal groups are skipped; non-text vertical groups use a fixed 40x40 estimated
            ' character size instead of the page estimate.
            For Each CurGroup As CGroup In rGroupList
                With CurGroup
                    If .bYokogaki = False Then
                        If .GroupStatus = CGroup.eGroupStatus.Text Then
                            RelocationTate(NovelAnalyze, CurGroup, EstMoji, bImageBank, refTextRect, bPageLeft)
                        Else
                            RelocationTate(NovelAnalyze, CurGroup, New Size(40, 40), bImageBank, refTextRect, bPageLeft)
                        End If
                    End If
                End With
            Next
        End If
        Me.iRulerCount += 1
    End Sub

    ''' <summary>
    ''' Finishes a run: emits any deferred pictures, saves a page still holding content, then closes
    ''' the document. When a text page is pending, SaveNumber saves it first and then emits the
    ''' deferred pictures.
    ''' </summary>
    Public Sub EndRelocation()
        If Setting.挿絵遅延配置 <> 0 Then
            If Enabled = False Then
                If bPictureDelay Then SaveNumber(Nothing, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither(), GetGray())
            End If
        End If
        If Enabled Then     '何かデータが残っていたら出力
            Bit2OutWork()
            SaveNumber(m_OutWork, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither, GetGray())
            OutPreview(m_OutPreview, m_OutWork)
        End If

        m_OutPreview = Nothing
        If bRelocation Then ImageDoc.EndDoc()
        Enabled = False
    End Sub

    ''' <summary>
    ''' Abandons the run; pending content and deferred pictures are not written.
    ''' </summary>
    Public Sub CancelRelocation()
        m_OutPreview = Nothing
        If bRelocation Then ImageDoc.EndCancel()
        Enabled = False
    End Sub

    ''' <summary>
    ''' True only when no vertical text group exists and exactly one picture group does; no picture
    ''' or two or more pictures give False, and horizontal text groups are ignored.
    ''' </summary>
    Private Function IsPictureOnly(ByRef rGroupList As ArrayList) As Boolean
        Dim PictureCount As Integer = 0
        For Each Group As CGroup In rGroupList
            With Group
                If .bYokogaki = False And .GroupStatus = CGroup.eGroupStatus.Text Then Return False
                If .GroupStatus = CGroup.eGroupStatus.Picture Then PictureCount += 1
            End With
        Next
        Return PictureCount = 1
    End Function

    ''' <summary>
    ''' Returns the first picture group's rectangle, or an empty Rectangle when there is none.
    ''' </summary>
    Private Function GetPictureRect(ByRef rGroupList As ArrayList) As Rectangle
        For Each Group As CGroup In rGroupList
            If Group.GroupStatus = CGroup.eGroupStatus.Picture Then Return Group.Rect
        Next
    End Function

    ''' <summary>
    ''' Checks random pixels and treats the image as color when green or blue differs from red by
    ''' more than 30. Example: (200,150,150) differs by 50 and counts as color, while (128,128,128)
    ''' never does. With a sample count of zero or less it always returns False.
    ''' </summary>
    Public Function IsColorImage(ByRef rImage As Bitmap) As Boolean
        If Setting.カラーページ検出サンプル数 > 0 Then
            For i As Integer = 1 To Setting.カラーページ検出サンプル数 Step +1
                Dim x As Integer = Rnd() * (rImage.Width - 1)
                Dim y As Integer = Rnd() * (rImage.Height - 1)
                Dim c As Color = rImage.GetPixel(x, y)
                If Math.Abs(CInt(c.G) - CInt(c.R)) > 30 OrElse Math.Abs(CInt(c.B) - CInt(c.R)) > 30 Then Return True
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Reflows one vertical group into the working page column by column, from right to left. It
    ''' starts new output pages on source page heads, paragraph and line breaks, lack of room and
    ''' page feet, and scales inline pictures to the column height. Whenever a page fills up or a
    ''' break forces it, the page is flushed through Bit2OutWork, SaveNumber and OutPreview.
    ''' </summary>
    Private Sub RelocationTate(ByRef nAna As CMeTilAnalyze, ByRef curGroup As CGroup, ByVal EstMoji As Size, ByVal bImageBank As Boolean, ByRef PageRect As Rectangle, ByRef bPageLeft As Boolean)

        With curGroup
            If .CompTategaki.Count = 0 Then Exit Sub

            Dim bCrNewLine As Boolean = True

            ' Column width is the group's estimated size computed with a threshold of 80% of the
            ' page estimate, but never narrower than the page estimate.
            Dim EstSize As Size = nAna.GetEstimatedSize(curGroup, EstMoji.Width * 0.8)
            Dim MojiWidth As Integer = EstSize.Width
            If MojiWidth < EstMoji.Width Then MojiWidth = EstMoji.Width
            Dim bPageLeftReset As Boolean = True

            ' A nonzero result moves the first column of a fresh page away from the right edge; it
            ' is used once and then reset to zero.
            Dim SukimaHaba As Integer = nAna.IsSingle(curGroup)

            For Each Tategaki As CCompTate In .CompTategaki
                If Tategaki.IsPicture = False And Tategaki.IsVisible = True Then
                    IsPicture = False
                    ' A source page head closes the current output page so the new source page
                    ' starts a new output page.
                    If Tategaki.IsPageHead And Enabled = True Then
                        Bit2OutWork()
                        SaveNumber(m_OutWork, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither, GetGray())
                        OutPreview(m_OutPreview, m_OutWork)
                        Enabled = False
                        bCrNewLine = True
                        bPageLeft = False
                        bPageLeftReset = True
                    End If
                    ' No page in progress: clear the canvas and place the pen at the first column,
                    ' sized to this line's width.
                    If Enabled = False Then
                        MojiWidth = Tategaki.Rect.Width
                        If SukimaHaba = 0 Then
                            MakeBitmap(m_OutWork, MojiWidth)
                        Else
                            ' Example: canvas 300 wide, MojiWidth 20, SukimaHaba 2 gives 150 - 40
                            ' + 10 = 120, so iCurX = 300 - right margin - 120.
                            MakeBitmap(m_OutWork, m_OutWork.Width / 2.0 - MojiWidth * SukimaHaba + MojiWidth * 0.5)
                            SukimaHaba = 0
                        End If

                        OutWork2Bit()
                        Enabled = False
                        bCrNewLine = True
                        bPageLeft = False
                        bPageLeftReset = True
                    End If
                    ' A paragraph head advances one column plus the line gap, unless a break just
                    ' happened, and overflowing the left margin starts a new page.
                    If Tategaki.IsHead = True And bOffHeadCr = False Then
                        iCurX -= (MojiWidth + GetCrWidth(EstMoji.Width))
                        icurY = _出力余白上
                        bOffHeadCr = False
                        bOffKinsoku = False
                        bCrNewLine = True
                        If iCurX < _出力余白左 Then
                            Bit2OutWork()
                            SaveNumber(m_OutWork, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither(), GetGray())
                            OutPreview(m_OutPreview, m_OutWork)
                            MakeBitmap(m_OutWork, MojiWidth)
                            OutWork2Bit()
                            Enabled = False
                            bPageLeft = False
                            bPageLeftReset = True
                        End If
                    End If
                    ' The page-number image is pasted once per new output page at the bottom
                    ' corner; x is 1 when bPageLeft is set, otherwise the right edge minus its
                    ' width minus 1.
                    If Setting.ノンブル再配置 Then
                        If bPageLeftReset = True AndAlso PageRect.Width > 0 Then
                            ImageBlt(nAna, PageRect, IIf(bPageLeft = True, 1, (m_OutWork.Width - PageRect.Width) - 1), _
                                   m_OutWork.Height - PageRect.Height - 1)
                        End If
                        bPageLeftReset = False
                    End If

                    For Each Moji As CCompMoji In Tategaki.MojiList
                        If Moji.IsVisble = True Then

                            ' Breaks the column when the next character would pass a limit half an
                            ' estimated width above the bottom margin. Example: Height 400, bottom
                            ' margin 20, estimate 30 gives 365; at icurY 340 a 30-high character
                            ' tests 362.5 and fits, but with IsUpKinsoku it tests 385 and breaks.
                            If (icurY + (Moji.Rect.Height * 0.75) * IIf(Moji.IsUpKinsoku, 2, 1)) > (Height - _出力余白下) - EstMoji.Width / 2# Then
                                ' A character that must not start a line, or the last one, may
                                ' still go on this column once, which keeps it off the next
                                ' column's head.
                                If (Moji.IsDownKinsoku Or Moji.IsLast) And bOffKinsoku = False Then
                                    bOffKinsoku = True
                                Else
                                    Dim iCrWidth As Integer = GetCrWidth(EstMoji.Width)
                                    MojiWidth = Tategaki.Rect.Width
                                    iCurX -= EstMoji.Width + iCrWidth
                                    icurY = _出力余白上
                                    bOffKinsoku = False
                                    bCrNewLine = True
                                    If iCurX < _出力余白左 Then
                                        Bit2OutWork()
                                        SaveNumber(m_OutWork, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither(), GetGray())
                                        OutPreview(m_OutPreview, m_OutWork)
                                        MojiWidth = Moji.Rect.Width
                                        MakeBitmap(m_OutWork, EstMoji.Width)
                                        OutWork2Bit()
                                        Enabled = False
                                        bPageLeft = False
                                        bPageLeftReset = True
                                    End If
                                End If
                            End If
                            ' Centers the character in the column. Example: estimate 30, character
                            ' 20 wide gives offset 5.
                            Dim Blend As Integer = (EstMoji.Width - Moji.Rect.Width) / 2.0
                            ' Indented lines move down by the indent height, only at the first
                            ' character after a column break.
                            If Tategaki.IsDown And bCrNewLine Then
                                icurY += _段下げ高さ
                                bCrNewLine = False
                            End If

                            ' Copies bytes into BitImage, so m_OutWork must have been loaded with
                            ' OutWork2Bit first.
                            ImageBlt(nAna, Moji.Rect, iCurX + Blend, icurY) 'Bit化してからやること
                            If Moji.RubiList.Count > 0 Then
                                For Each OneMoji As COnceMoji In Moji.RubiList

                                    ' Ruby glyphs keep their offset from the base character in the
                                    ' source.
                                    Dim X As Integer = iCurX + Blend + (OneMoji.Rect.Left - Moji.Rect.Left)
                                    Dim Y As Integer = icurY + (OneMoji.Rect.Top - Moji.Rect.Top)
                                    ImageBlt(nAna, OneMoji.Rect, X, Y)
                                Next
                            End If
                            icurY += Moji.Rect.Height + _字間
                        End If
                    Next
                    ' A line foot ends the column; IsAddCr doubles the advance and leaves an empty
                    ' column.
                    If Tategaki.IsFoot Then
                        Dim iCrWidth As Integer = GetCrWidth(EstMoji.Width)
                        MojiWidth = Tategaki.Rect.Width
                        iCurX -= (MojiWidth + iCrWidth) * IIf(Tategaki.IsAddCr, 2, 1)
                        icurY = _出力余白上
                        bOffHeadCr = True
                        bOffKinsoku = False
                        bCrNewLine = True
                    Else
                        bOffHeadCr = False
                    End If
                    ' The page is closed on a source page foot or when the next column would fall
                    ' past the left margin.
                    If (Tategaki.IsPageFoot Or iCurX < _出力余白左) And Enabled Then
                        Bit2OutWork()
                        SaveNumber(m_OutWork, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither(), GetGray())
                        OutPreview(m_OutPreview, m_OutWork)

                        Enabled = False
                        bCrNewLine = True
                        bPageLeft = False
                        bPageLeftReset = True
                    End If
                Else
                    ' Inline picture column: scaled to the usable height, drawn with GDI+ and
                    ' followed by a two-column gap.
                    IsPicture = True
                    If Tategaki.IsVisible Then
                        Dim oriRect As Rectangle = nAna.GetMinRect(Tategaki.Rect)
                        ' Example: Height 400, top and bottom margins 20 and no indent give 360; a
                        ' 720-high picture gets scale 0.5, and a 200-wide one becomes 100.
                        ' Pictures are never enlarged.
                        Dim Scale As Single = (Height - _出力余白上 - _出力余白下 - IIf(Tategaki.IsDown, _段下げ高さ * 2, 0)) / oriRect.Height
                        If Scale > 1 Then Scale = 1
                        Dim newW As Integer = oriRect.Width * Scale
                        Dim newH As Integer = oriRect.Height * Scale

                        MojiWidth = newW
                        ' With no page in progress a new page is started with the picture as its
                        ' first column; otherwise the pen moves left by the picture width and the
                        ' page is closed first if that passes the margin.
                        If Enabled = False Then
                            MakeBitmap(m_OutWork, MojiWidth)
                            OutWork2Bit()
                            bPageLeft = False   '多少のずれ対策
                            bPageLeftReset = True
                        Else
                            iCurX -= MojiWidth
                            icurY = _出力余白上 + IIf(Tategaki.IsDown, _段下げ高さ, 0)
                            If iCurX < _出力余白左 And Enabled Then
                                Bit2OutWork()
                                SaveNumber(m_OutWork, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither(), GetGray())
                                OutPreview(m_OutPreview, m_OutWork)
                                MakeBitmap(m_OutWork, MojiWidth)
                                OutWork2Bit()
                                bPageLeft = False
                                bPageLeftReset = True
                            End If
                        End If

                        ' BitImage holds the latest characters, so it is written into the bitmap
                        ' before GDI+ draws the picture and read back afterward; without this
                        ' order either the text or the picture would be lost.
                        Bit2OutWork()
                        ImageBlt(nAna.Image, oriRect, m_OutWork, New Rectangle(iCurX, icurY, newW, newH))
                        OutWork2Bit()
                        If Setting.ページ番号付加 Then
                            If bPageLeftReset = True AndAlso PageRect.Width > 0 Then
                                ImageBlt(nAna, PageRect, IIf(bPageLeft = True, 0, (m_OutWork.Width - PageRect.Width) - 1), _
                                   m_OutWork.Height - PageRect.Height - 1)
                            End If
                            bPageLeftReset = False
                        End If

                        ' Leaves two estimated widths plus the character gap after the picture and
                        ' marks a break so a following head does not add another.
                        iCurX -= EstMoji.Width * 2 + _字間  '次の文字列更新
                        icurY = _出力余白上
                        bOffHeadCr = True
                        bOffKinsoku = False
                        MojiWidth = EstMoji.Width
                        If iCurX < _出力余白左 Then
                            Bit2OutWork()
                            SaveNumber(m_OutWork, OutPath, GetMimeMode(), GetQuality(), GetColorDepth(), GetDither(), GetGray())
                            OutPreview(m_OutPreview, m_OutWork)

                            Enabled = False
                            bPageLeft = False
                            bPageLeftReset = True
                        End If
                        bCrNewLine = True
                    End If
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Line gap as a percentage of the character width, or the fixed pixel gap scaled by Zoom.
    ''' Example: width 30 and ratio 50 give 15. Any other type returns 0.
    ''' </summary>
    Private Function GetCrWidth(ByVal MojiWidth As Integer) As Integer
        Select Case Setting.行間タイプ
            Case CMeTilSetting.e行間タイプ.文字割合
                Return (MojiWidth * Setting.行間割合 / 100)
            Case CMeTilSetting.e行間タイプ.ピクセル
                Return _行間ピクセル
        End Select
    End Function

    ''' <summary>
    ''' Writes BitImage back into m_OutWork; only in a drawing run, and it assumes MyStride still
    ''' matches the bitmap.
    ''' </summary>
    Public Sub Bit2OutWork()
        If bRelocation Then
            Dim iData As BitmapData = m_OutWork.LockBits(New Rectangle(0, 0, Width, Height), _
                                                        ImageLockMode.WriteOnly, _
                                                        m_OutWork.PixelFormat)
            Dim scan0 As IntPtr = iData.Scan0
            Dim bmSize As Integer = Height * MyStride
            Marshal.Copy(BitImage, 0, scan0, bmSize)
            m_OutWork.UnlockBits(iData)
        End If
    End Sub

    ''' <summary>
    ''' Reloads BitImage from m_OutWork and refreshes Width, Height, stride and bytes per pixel; it
    ''' must follow any GDI+ drawing or canvas change before characters are copied.
    ''' </summary>
    Public Sub OutWork2Bit()
        Width = m_OutWork.Width
        Height = m_OutWork.Height
        If bRelocation Then
            Dim iData As BitmapData = m_OutWork.LockBits(New Rectangle(0, 0, Width, Height), _
                                                        ImageLockMode.ReadOnly, _
                                                        m_OutWork.PixelFormat)
            Dim scan0 As IntPtr = iData.Scan0
            MyStride = iData.Stride
            ' For 24bpp this is about 3. Example: width 301 with stride 904 gives 3.003, stored as
            ' 3, because rows are padded to 4 bytes.
            MyBitWide = MyStride / iData.Width
            Dim bmSize As Integer = Height * MyStride
            ReDim BitImage(bmSize)
            Marshal.Copy(scan0, BitImage, 0, bmSize)
            m_OutWork.UnlockBits(iData)
        End If
    End Sub

    ''' <summary>
    ''' Fits a whole picture onto the canvas, first rotating the source bitmap in place when its
    ''' orientation differs from the canvas and auto-rotation is on. A counting run only marks the
    ''' page as having content.
    ''' </summary>
    Public Sub ImageFit(ByRef rSrcImage As Bitmap)
        If bRelocation Then
            If Setting.自動挿絵回転 <> CMeTilSetting.e自動挿絵回転.なし Then
                Dim bSrc As Boolean = rSrcImage.Height > rSrcImage.Width
                Dim bDesc As Boolean = m_OutWork.Height > m_OutWork.Width
                If bSrc <> bDesc Then
                    Select Case Setting.自動挿絵回転
                        Case CMeTilSetting.e自動挿絵回転.時計回り
                            rSrcImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        Case CMeTilSetting.e自動挿絵回転.反時計回り
                            rSrcImage.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    End Select
                End If
            End If
            ImageFit(rSrcImage, New Rectangle(0, 0, rSrcImage.Width, rSrcImage.Height))
        Else
            Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Scales srcRect to fit the canvas without enlargement and centers it on a cleared background.
    ''' Example: canvas 300x400 and a 600x600 source give scale 0.5, drawn 300x300 at (0,50).
    ''' </summary>
    Public Sub ImageFit(ByRef rSrcImage As Bitmap, ByVal srcRect As Rectangle)
        If bRelocation Then
            Dim iWork As Graphics = Graphics.FromImage(m_OutWork)
            Dim mtx As New Matrix
            Dim hx As Single = m_OutWork.Width / srcRect.Width
            Dim hy As Single = m_OutWork.Height / srcRect.Height
            Dim s As Single = hx
            If hy < hx Then s = hy
            If s > 1 Then s = 1
            Dim pRect As New Rectangle((m_OutWork.Width - srcRect.Width * s) / 2.0, _
                                        (m_OutWork.Height - srcRect.Height * s) / 2.0, _
                                        srcRect.Width * s, srcRect.Height * s)
            iWork.Clear(MeTilOption.背景色)
            iWork.InterpolationMode = CMeTilSetting.GetInterpolationMode(Setting.出力補間法)
            iWork.DrawImage(rSrcImage, pRect, srcRect, GraphicsUnit.Pixel)
            iWork.InterpolationMode = InterpolationMode.Default
            iWork.Dispose()
        End If
        Enabled = True
    End Sub

    ''' <summary>
    ''' Draws two pictures side by side as one spread, scaled to fit and centered; when the combined
    ''' shape does not match the canvas orientation and auto-rotation is on, both are rotated and
    ''' stacked vertically. Both source bitmaps are rotated in place, and the ByRef arguments may be
    ''' swapped.
    ''' </summary>
    Public Sub ImageJoint(ByRef img1 As Bitmap, ByRef img2 As Bitmap)
        If bRelocation Then


            ' Combined size is the sum of widths by the taller height. Example: two 400x600 pieces
            ' make 800x600; on a 300x400 canvas rotation turns this into 600x800 with scale 0.5.
            Dim w As Integer = img1.Width + img2.Width
            Dim h As Integer = img1.Height

            If h < img2.Height Then h = img2.Height

            Dim bRot As Boolean = False

            If Setting.自動挿絵回転 <> CMeTilSetting.e自動挿絵回転.なし Then
                Dim bSrc As Boolean = w > h
                Dim bDesc As Boolean = m_OutWork.Width > m_OutWork.Height
                If bSrc <> bDesc Then
                    Dim iWork As Integer = w
                    w = h
                    h = iWork
                    bRot = True
                End If
            End If
            Dim iWork1 As Graphics = Graphics.FromImage(m_OutWork)
            iWork1.Clear(MeTilOption.背景色)

            Dim Perc As Single = m_OutWork.Width / CSng(w)
            Dim Perc2 As Single = m_OutWork.Height / CSng(h)
            If Perc2 < Perc Then Perc = Perc2

            If Perc > 1 Then Perc = 1

            If bRot = False Then
                Dim dstRect1 As New Rectangle((m_OutWork.Width - w * Perc) / 2.0F, _
                                               (m_OutWork.Height - h * Perc) / 2.0F, _
                                               img1.Width * Perc, _
                                               img1.Height * Perc)
                Dim dstRect2 As New Rectangle((m_OutWork.Width - w * Perc) / 2.0F + img1.Width * Perc, _
                                               (m_OutWork.Height - h * Perc) / 2.0F, _
                                               img2.Width * Perc, _
                                               img2.Height * Perc)

                iWork1.InterpolationMode = CMeTilSetting.GetInterpolationMode(Setting.出力補間法)
                iWork1.DrawImage(img1, dstRect1, New Rectangle(0, 0, img1.Width, img1.Height), GraphicsUnit.Pixel)
                iWork1.DrawImage(img2, dstRect2, New Rectangle(0, 0, img2.Width, img2.Height), GraphicsUnit.Pixel)
                iWork1.InterpolationMode = InterpolationMode.Default
            Else
                ' After a clockwise turn the first picture belongs on top, so the swap makes the
                ' top-drawn img2 the original first one; after a counterclockwise turn the second
                ' picture ends up on top.
                Select Case Setting.自動挿絵回転
                    Case CMeTilSetting.e自動挿絵回転.時計回り
                        img1.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        img2.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        Dim iWork As Bitmap = img1
                        img1 = img2
                        img2 = iWork
                    Case CMeTilSetting.e自動挿絵回転.反時計回り
                        img1.RotateFlip(RotateFlipType.Rotate270FlipNone)
                        img2.RotateFlip(RotateFlipType.Rotate270FlipNone)
                End Select
                Dim dstRect1 As New Rectangle((m_OutWork.Width - w * Perc) / 2.0F, _
                                                (m_OutWork.Height - h * Perc) / 2.0F + img1.Height * Perc, _
                                                img1.Width * Perc, _
                                                img1.Height * Perc)
                Dim dstRect2 As New Rectangle((m_OutWork.Width - w * Perc) / 2.0F, _
                                                (m_OutWork.Height - h * Perc) / 2.0F, _
                                                img2.Width * Perc, _
                                                img2.Height * Perc)
                iWork1.InterpolationMode = CMeTilSetting.GetInterpolationMode(Setting.出力補間法)
                iWork1.DrawImage(img1, dstRect1, New Rectangle(0, 0, img1.Width, img1.Height), GraphicsUnit.Pixel)
                iWork1.DrawImage(img2, dstRect2, New Rectangle(0, 0, img2.Width, img2.Height), GraphicsUnit.Pixel)
                iWork1.InterpolationMode = InterpolationMode.Default
            End If

            iWork1.Dispose()
        End If
        Enabled = True
    End Sub
    ''' <summary>
    ''' Copies srcRect into a new 24bpp bitmap of the same size, unscaled; in a counting run it
    ''' returns Nothing.
    ''' </summary>
    Public Function ImageTrim(ByRef rSrcImage As Bitmap, ByVal srcRect As Rectangle)
        If bRelocation Then
            Dim newbmp As New Bitmap(srcRect.Width, srcRect.Height, PixelFormat.Format24bppRgb)
            Dim iWork As Graphics = Graphics.FromImage(newbmp)
            iWork.Clear(MeTilOption.背景色)
            iWork.InterpolationMode = CMeTilSetting.GetInterpolationMode(Setting.出力補間法)
            iWork.DrawImage(rSrcImage, 0, 0, srcRect, GraphicsUnit.Pixel)
            iWork.InterpolationMode = InterpolationMode.Default
            iWork.Dispose()
            Return newbmp
        End If
    End Function

    Public Sub ImageBlt(ByRef src As CMeTilAnalyze, ByVal srcRect As Rectangle, ByVal descPos As Point)
        ImageBlt(src, srcRect, descPos.X, descPos.Y)
    End Sub
    ''' <summary>
    ''' Copies a source rectangle byte by byte from the analyser's pixel buffer into BitImage,
    ''' column by column, three bytes per pixel. Target pixels outside the canvas, in row 0 or
    ''' column 0, or beyond either buffer are skipped, and Enabled is set even in a counting run.
    ''' </summary>
    Public Sub ImageBlt(ByRef src As CMeTilAnalyze, ByVal srcRect As Rectangle, ByVal descX As Integer, ByVal descY As Integer)
        If bRelocation Then
            If srcRect.Width = 0 Or srcRect.Height = 0 Then Exit Sub
            If src.BitImage Is Nothing Then Exit Sub

            Dim sp As Integer
            Dim dp As Integer
            Dim SrcH As Integer = UBound(src.BitImage)
            If BitImage Is Nothing Then Exit Sub
            Dim DescH As Integer = UBound(BitImage)
            Dim iPos As Integer
            iPos = descX

            For i As Integer = srcRect.Left To srcRect.Right - 1
                iPos = descY
                For j As Integer = srcRect.Top To srcRect.Bottom - 1
                    ' Source and target offsets come from each buffer's own stride and bytes per
                    ' pixel, so the two layouts may differ.
                    sp = src.MyStride * j + i * src.MyBitWide
                    dp = MyStride * iPos + descX * MyBitWide

                    If descX > 0 And iPos > 0 And descX < Width And iPos < Height Then
                        For k As Integer = 0 To 2
                            If sp >= 0 And dp >= 0 Then
                                If sp <= SrcH And dp <= DescH Then
                                    BitImage(dp) = src.BitImage(sp)
                                    dp += 1 : sp += 1

                                End If
                            End If
                        Next
                    End If
                    iPos += 1
                Next
                descX += 1
            Next

        End If
        Enabled = True

    End Sub

    Public Sub ImageBlt(ByRef rSrc As Bitmap, _
                        ByVal rSrcRect As Rectangle, _
                        ByRef rDesc As Bitmap, _
                        ByRef x As Integer, ByRef y As Integer)
        ImageBlt(rSrc, rSrcRect, rDesc, New Rectangle(x, y, rSrcRect.Width, rSrcRect.Height))
    End Sub
    ''' <summary>
    ''' Scaled GDI+ copy from one bitmap rectangle to another, using the configured interpolation.
    ''' </summary>
    Public Sub ImageBlt(ByRef rSrc As Bitmap, _
                        ByVal rSrcRect As Rectangle, _
                        ByRef rDesc As Bitmap, _
                        ByRef rDescRect As Rectangle)
        If bRelocation Then
            Dim oSrcRect As New RectangleF(rSrcRect.X, rSrcRect.Y, rSrcRect.Width, rSrcRect.Height) '縮小率

            Dim rDstRect As New RectangleF(rDescRect.X, rDescRect.Y, rDescRect.Width, rDescRect.Height)

            Dim iWork As Graphics = Graphics.FromImage(rDesc)
            iWork.InterpolationMode = CMeTilSetting.GetInterpolationMode(Setting.出力補間法)
            iWork.DrawImage(rSrc, rDstRect, oSrcRect, GraphicsUnit.Pixel)
            iWork.InterpolationMode = InterpolationMode.Default

            iWork.Dispose()
        End If
        Enabled = True
    End Sub

    ''' <summary>
    ''' Starts a fresh page: clears the canvas, reloads BitImage, draws the ruler and places the pen
    ''' at the rightmost column, iMojiWidth in from the right margin.
    ''' </summary>
    Private Sub MakeBitmap(ByRef rOut As Bitmap, ByVal iMojiWidth As Integer)
        bOffHeadCr = True
        iCurX = Width - _出力余白右 - iMojiWidth
        icurY = _出力余白上

        If bRelocation Then
            Dim iWork As Graphics = Graphics.FromImage(m_OutWork)
            iWork.Clear(MeTilOption.背景色)
            iWork.Dispose()
            OutWork2Bit()
            ' The ruler is drawn on the bitmap after the reload, so it shows in BitImage only
            ' after the next OutWork2Bit.
            SetRuler(m_OutWork, Setting._ルーラー配置, Color.Black)
        End If
    End Sub

    ''' <summary>
    ''' Single-image formats map directly. Container and mixed formats pick the page type's own
    ''' format setting: color picture, picture, or text, in that order of checks.
    ''' </summary>
    Public Function GetMimeMode() As CImageConv.eMime
        Select Case Setting.出力画像形式
            Case CMeTilSetting.e画像形式.JPEG
                Return CImageConv.eMime.JPEG
            Case CMeTilSetting.e画像形式.PNG
                Return CImageConv.eMime.PNG
            Case CMeTilSetting.e画像形式.BMP
                Return CImageConv.eMime.BMP
            Case CMeTilSetting.e画像形式.GIF
                Return CImageConv.eMime.GIF
            Case CMeTilSetting.e画像形式.TIFF
                Return CImageConv.eMime.TIFF
            Case CMeTilSetting.e画像形式.PDF, CMeTilSetting.e画像形式.LRF, CMeTilSetting.e画像形式.Lha, CMeTilSetting.e画像形式.Zip, CMeTilSetting.e画像形式.複合
                If IsPicture Then
                    If IsColor Then
                        Return GetMineMode2(Setting.カラーページ_画像形式)
                    Else
                        Return GetMineMode2(Setting.挿絵ページ_画像形式)
                    End If
                Else
                    Return GetMineMode2(Setting.本文ページ_画像形式)
                End If

            Case Else
                Return CImageConv.eMime.PNG
        End Select

    End Function
    Private Function GetMineMode2(ByVal fmt As CMeTilSetting.e画像形式2) As CImageConv.eMime
        Select Case fmt
            Case CMeTilSetting.e画像形式2.JPEG
                Return CImageConv.eMime.JPEG
            Case CMeTilSetting.e画像形式2.PNG
                Return CImageConv.eMime.PNG
            Case CMeTilSetting.e画像形式2.BMP
                Return CImageConv.eMime.BMP
            Case CMeTilSetting.e画像形式2.GIF
                Return CImageConv.eMime.GIF
            Case CMeTilSetting.e画像形式2.TIFF
                Return CImageConv.eMime.TIFF
            Case Else
                Return CImageConv.eMime.PNG
        End Select
    End Function
    ''' <summary>
    ''' JPEG quality for the format in effect; anything not saved as JPEG gets 100.
    ''' </summary>
    Public Function GetQuality() As Integer
        Select Case Setting.出力画像形式
            Case CMeTilSetting.e画像形式.JPEG
                Return Setting.Jpegクオリティ
            Case CMeTilSetting.e画像形式.PDF, CMeTilSetting.e画像形式.LRF, CMeTilSetting.e画像形式.Lha, CMeTilSetting.e画像形式.Zip, CMeTilSetting.e画像形式.複合
                If IsPicture Then
                    If IsColor Then
                        If Setting.カラーページ_画像形式 = CMeTilSetting.e画像形式2.JPEG Then
                            Return Setting.カラーページ_Jpegクオリティ
                        Else
                            Return 100
                        End If
                    Else
                        If Setting.挿絵ページ_画像形式 = CMeTilSetting.e画像形式2.JPEG Then
                            Return Setting.挿絵ページ_Jpegクオリティ
                        Else
                            Return 100
                        End If
                    End If
                Else
                    If Setting.本文ページ_画像形式 = CMeTilSetting.e画像形式2.JPEG Then
                        Return Setting.本文ページ_Jpegクオリティ
                    Else
                        Return 100
                    End If
                End If
            Case Else
                Return 100
        End Select
    End Function
    ''' <summary>
    ''' JPEG pages are always 24 bit; GIF turns a 24-bit setting into 8 because it holds at most 256
    ''' colors.
    ''' </summary>
    Public Function GetColorDepth() As Integer
        Select Case Setting.出力画像形式
            Case CMeTilSetting.e画像形式.JPEG
                Return 24
            Case CMeTilSetting.e画像形式.GIF
                If Setting.出力画像色深度 = CMeTilSetting.e色深度.C24bit Then
                    Return 8
                Else
                    Return Setting.出力画像色深度
                End If
            Case CMeTilSetting.e画像形式.PDF, CMeTilSetting.e画像形式.LRF, CMeTilSetting.e画像形式.Lha, CMeTilSetting.e画像形式.Zip, CMeTilSetting.e画像形式.複合
                If IsPicture Then
                    If IsColor Then
                        If Setting.カラーページ_画像形式 = CMeTilSetting.e画像形式2.JPEG Then
                            Return 24
                        Else
                            Return Setting.カラーページ_色深度
                        End If
                    Else
                        If Setting.挿絵ページ_画像形式 = CMeTilSetting.e画像形式2.JPEG Then
                            Return 24
                        Else
                            Return Setting.挿絵ページ_色深度
                        End If
                    End If
                Else
                    If Setting.本文ページ_画像形式 = CMeTilSetting.e画像形式2.JPEG Then
                        Return 24
                    Else
                        Return Setting.本文ページ_色深度
                    End If
                End If
            Case Else
                Return Setting.出力画像色深度
        End Select
    End Function

    ''' <summary>
    ''' JPEG output never dithers; other cases use the dither setting for the page type.
    ''' </summary>
    Public Function GetDither() As CMeTilSetting.eディザ
        Select Case Setting.出力画像形式
            Case CMeTilSetting.e画像形式.JPEG
                Return CMeTilSetting.eディザ.ディザなし
            Case CMeTilSetting.e画像形式.PDF, CMeTilSetting.e画像形式.LRF, CMeTilSetting.e画像形式.Lha, CMeTilSetting.e画像形式.Zip, CMeTilSetting.e画像形式.複合
                If IsPicture Then
                    If IsColor Then
                        If Setting.カラーページ_画像形式 = CMeTilSetting.e画像形式2.JPEG Then
                            Return CMeTilSetting.eディザ.ディザなし
                        Else
                            Return Setting.カラーページ_ディザ
                        End If
                    Else
                        If Setting.挿絵ページ_画像形式 = CMeTilSetting.e画像形式2.JPEG Then
                            Return CMeTilSetting.eディザ.ディザなし
                        Else
                            Return Setting.挿絵ページ_ディザ
                        End If
                    End If
                Else
                    If Setting.本文ページ_画像形式 = CMeTilSetting.e画像形式2.JPEG Then
                        Return CMeTilSetting.eディザ.ディザなし
                    Else
                        Return Setting.本文ページ_ディザ
                    End If
                End If
            Case Else
                Return Setting.ディザ
        End Select
    End Function

    Private Function GetGray() As Integer
        Select Case Setting.出力画像形式
            Case CMeTilSetting.e画像形式.PDF, CMeTilSetting.e画像形式.LRF, CMeTilSetting.e画像形式.Lha, CMeTilSetting.e画像形式.Zip, CMeTilSetting.e画像形式.複合
                If IsPicture Then
                    If IsColor Then
                        Return Setting.カラーページ_グレースケール
                    Else
                        Return Setting.挿絵ページ_グレースケール
                    End If
                Else
                    Return Setting.本文ページ_グレースケール
                End If
            Case Else
                Return Setting.グレースケール
        End Select
    End Function

    ''' <summary>
    ''' Saves the current page if it has content, numbering it and adding the memo to its name, then
    ''' emits every deferred picture as further pages. Passing Nothing skips the current page but
    ''' still flushes deferred pictures. Example name: folder, prefix, then 0042 for 4 digits.
    ''' </summary>
    Public Sub SaveNumber(ByRef rImage As Bitmap, ByVal FilePath As String, ByVal MimeMode As CImageConv.eMime, ByVal Quality As Integer, ByVal ColorDepth As Integer, ByVal dither As Integer, ByVal Gray As Integer, Optional ByVal bFromBitimage As Boolean = True)
        If Enabled Then
            If rImage IsNot Nothing Then
                PageCount += 1
                If Setting._連番反転 Then SaveCount -= 1 Else SaveCount += 1
                If bRelocation = False Then
                    If DocMode = eDocMode.PDF Then ImageDoc.SetPdfPageInfo(m_Memo)
                Else
                    Dim fileName As String = FilePath & "\" & Setting.連番先頭文字 & Format(SaveCount, New String("0"c, Setting.連番桁数))
                    If Setting.しおり適用 <> 0 Then
                        If (m_Memo.Length > 0) Then fileName = fileName & "_" & m_Memo
                    End If
                    SaveImage(rImage, fileName, MimeMode, Quality, ColorDepth, dither, Gray, m_Memo, bFromBitimage)
                End If
            End If
        End If
        m_Memo = ""
        ' Deferred pictures become pages after the text page, one per picture or two per spread
        ' when joining is on and a partner exists; for a right-bound book the later picture goes
        ' on the left.
        If bPictureDelay = True And DelayImage.Count > 0 Then
            For i As Integer = 0 To DelayImage.Count - 1 Step +1
                Dim bJoin As Boolean = i + 1 < DelayImage.Count
                If Setting.挿絵遅延時見開き結合 And bJoin Then
                    Dim webImgPiece1 As Bitmap = CType(DelayImage(i), Bitmap)
                    Dim webImgPiece2 As Bitmap = CType(DelayImage(i + 1), Bitmap)
                    Select Case MeTilOption.優先タイプ
                        Case CMeTilOption.e優先タイプ.右綴じ本
                            ImageJoint(webImgPiece2, webImgPiece1)
                        Case CMeTilOption.e優先タイプ.左綴じ本
                            ImageJoint(webImgPiece1, webImgPiece2)
                    End Select
                    If bRelocation Then webImgPiece1.Dispose()
                    If bRelocation Then webImgPiece2.Dispose()
                    ' Skips the partner already used in the spread; changing the For counter
                    ' inside the loop does affect iteration in Visual Basic. Example: three
                    ' pictures give one spread of 0 and 1, then picture 2 alone.
                    i += 1
                Else
                    Dim imgPiece As Bitmap = CType(DelayImage(i), Bitmap)
                    ImageFit(imgPiece)
                    If bRelocation Then
                        If bRelocation Then imgPiece.Dispose()
                    End If
                End If

                PageCount += 1
                If Setting._連番反転 Then SaveCount -= 1 Else SaveCount += 1
                If bRelocation = False Then
                    If DocMode = eDocMode.PDF Then ImageDoc.SetPdfPageInfo("")
                Else
                    ' Each deferred page is forced to picture settings and, for container formats,
                    ' re-checked for color before format, quality, depth, dither and gray are
                    ' chosen again.
                    IsPicture = True
                    Dim fileName As String = FilePath & "\" & Setting.連番先頭文字 & Format(SaveCount, New String("0"c, Setting.連番桁数))
                    If Setting.出力画像形式 = CMeTilSetting.e画像形式.複合 Or _
                    Setting.出力画像形式 = CMeTilSetting.e画像形式.PDF Or Setting.出力画像形式 = CMeTilSetting.e画像形式.LRF Or _
                    Setting.出力画像形式 = CMeTilSetting.e画像形式.Lha Or Setting.出力画像形式 = CMeTilSetting.e画像形式.Zip Then
                        IsColor = IsColorImage(m_OutWork)
                        MimeMode = GetMimeMode()
                        Quality = GetQuality()
                        ColorDepth = GetColorDepth()
                        dither = GetDither()
                        Gray = GetGray()
                    Else
                        IsColor = False
                    End If

                    SaveImage(m_OutWork, fileName, MimeMode, Quality, ColorDepth, dither, Gray, "", bFromBitimage)
                End If
            Next
            DelayImage.Clear()
            bPictureDelay = False
        End If
        Enabled = False
    End Sub

    ''' <summary>
    ''' Enlarges or shrinks the working page back to the output size unless the rate is 100, applies
    ''' the output rotation, then banks a clone or passes the page to ImageDoc. Afterward the
    ''' picture and color flags are reset so the next page defaults to text settings.
    ''' </summary>
    Public Sub SaveImage(ByRef rImage As Bitmap, ByVal FileName As String, ByVal MimeMode As CImageConv.eMime, ByVal Quality As Integer, ByVal ColorDepth As Integer, ByVal Dither As Integer, ByVal Gray As Integer, ByVal Memo As String, Optional ByVal bFromBitimage As Boolean = True)
        Dim outBitmap As Bitmap
        If Setting.出力画像拡大率 = 100 Then
            outBitmap = rImage.Clone()
        Else
            outBitmap = New Bitmap(OrignalWidth, OrignalHeight, PixelFormat.Format24bppRgb)
            Dim g As Graphics = Graphics.FromImage(outBitmap)
            g.Clear(Color.White)
            g.InterpolationMode = CMeTilSetting.GetInterpolationMode(Setting.出力補間法)
            g.DrawImage(rImage, New Rectangle(0, 0, outBitmap.Width, outBitmap.Height), New Rectangle(0, 0, rImage.Width, rImage.Height), GraphicsUnit.Pixel)
            g.InterpolationMode = InterpolationMode.Default
            g.Dispose()
        End If

        Select Case Setting.出力画像回転
            Case CMeTilSetting.e回転.時計回り
                outBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Case CMeTilSetting.e回転.反時計回り
                outBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)
            Case CMeTilSetting.e回転.上下逆
                outBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
        End Select

        If bImageBank Then
            ImageBank.Add(outBitmap.Clone)
        Else
            ImageDoc.Image2Doc(outBitmap, FileName, MimeMode, Quality, ColorDepth, Dither, Gray, Memo)
        End If
        outBitmap.Dispose()
        Enabled = False
        IsPicture = False
        IsColor = False
    End Sub

    ''' <summary>
    ''' Shows the page scaled into the panel with its aspect kept, anchored top-left, disposing the
    ''' previous preview image. It does nothing when no panel was given.
    ''' </summary>
    Private Sub OutPreview(ByRef rPanel As Panel, ByRef rImage As Bitmap)
        If bPreview = False Then Exit Sub

        Dim prevImage As New Bitmap(rPanel.Width - 1, rPanel.Height - 1)
        Dim iWork As Graphics = Graphics.FromImage(prevImage)


        Dim PercX As Single = CSng(prevImage.Width / rImage.Width)
        Dim PercY As Single = CSng(prevImage.Height / rImage.Height)

        If PercY < PercX Then PercX = PercY

        iWork.DrawImage(rImage, 0, 0, rImage.Width * PercX, rImage.Height * PercX)
        iWork.Dispose()
        If rPanel.BackgroundImage IsNot Nothing Then rPanel.BackgroundImage.Dispose()
        rPanel.BackgroundImage = prevImage
        rPanel.Refresh()
    End Sub
    ''' <summary>
    ''' Linear search of the installed encoders by MIME type; returns Nothing when none matches.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal mineType As String) As ImageCodecInfo

        Dim encoders() As ImageCodecInfo
        encoders = ImageCodecInfo.GetImageEncoders()
        For Each Info As ImageCodecInfo In encoders
            If Info.MimeType = mineType Then
                Return Info
            End If
        Next
        Return Nothing
    End Function
    Public Enum eDocMode
        File = 0
        PDF = 1
        LRF = 2
        Lha = 3
        Zip = 4
    End Enum

End Class
