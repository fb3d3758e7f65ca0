Partial Public Class CMeTilAnalyze
    ''' <summary>
    ''' 解析に使う設定とオプションを受け取ります。
    ''' </summary>
    Public Sub New(ByRef rSetting As CMeTilSetting, ByRef rMeTilOption As CMeTilOption)
        ' Setting supplies the thresholds and factors that the methods below read on each call.
        Setting = rSetting
        MeTilOption = rMeTilOption
    End Sub

#Region "グループ検出"
    ''' <summary>
    ''' ２値画像の墨をグループ（領域）に分けます。縦横の分布で空白の帯を探して切り分け、
    ''' MeltWidth以内の切れ目は融合します。各グループにはノンブル・挿絵・本文の種類と、
    ''' 縦書き／横書きの別を付けます。
    ''' </summary>
    Public Function MakeGroup(ByVal MeltWidth As Integer, ByVal bYokogaki As Boolean) As ArrayList
        Dim rGroupList As New ArrayList
        Dim rRectList As New ArrayList
        ' The whole image is split recursively, and rRectList receives only the final regions that
        ' cannot be cut further, in the order the cuts are visited.
        CutGroupRect(New Rectangle(0, 0, Width, Height), MeltWidth, rRectList)
        For Each rRect As Rectangle In rRectList
            'ゴミは除去
            If rRect.Width < Setting.ゴミしきい値 And rRect.Height < Setting.ゴミしきい値 Then Continue For
            ' A region reaching here is at least ゴミしきい値 in width or height, so a thin but long
            ' stroke is kept. Its kind comes from GetGroupStatus.
            Dim Group As New CGroup(rRect, GetGroupStatus(rRect, MeltWidth, bYokogaki))
            ' The direction is not detected per region: every group takes the caller's bYokogaki.
            Group.bYokogaki = bYokogaki
            rGroupList.Add(Group)
        Next
        Return rGroupList
    End Function
    ''' <summary>
    ''' 縦方向の分布（行ごとの墨の数）で上下に切り、切れなければ横方向の分布（列ごと）で左右に
    ''' 切ります（しきい値未満の列は切れ目として扱いますが、字の一部なら範囲に含めます）。切れた領域ごとに繰り返し、切れなくなった墨の外接矩形を加えます。
    ''' </summary>
    Private Sub CutGroupRect(ByVal rRect As Rectangle, ByVal MeltWidth As Integer, ByRef rRectList As ArrayList)
        ' Rows whose ink count reaches the vertical threshold form runs, with blank gaps up to
        ' MeltWidth bridged. The runs are offsets from rRect.Top, which is why the recursive call
        ' adds them to it.
        Dim rRows As ArrayList = GetLinearHiLo(LinearV(rRect, Setting.分布_グループ領域縦しきい値), Setting.分布_グループ領域縦しきい値, MeltWidth)
        ' No row reaches the threshold, so the region adds nothing; this is how blank areas
        ' vanish.
        If rRows.Count = 0 Then Exit Sub
        Dim rFirst As CLoHi = CType(rRows(0), CLoHi)
        ' Horizontal cuts take priority. Each band is handled by a fresh call that tries rows
        ' again, then columns.
        If rRows.Count > 1 Then
            For Each rRow As CLoHi In rRows
                CutGroupRect(New Rectangle(rRect.Left, rRect.Top + rRow.Lo, rRect.Width, rRow.Length), MeltWidth, rRectList)
            Next
            Exit Sub
        End If
        ' With a single band, the rectangle shrinks to it, dropping blank margins above and below
        ' before columns are measured.
        rRect = New Rectangle(rRect.Left, rRect.Top + rFirst.Lo, rRect.Width, rFirst.Length)
        Dim rCols As ArrayList = GetLinearHiLo(LinearH(rRect, Setting.分布_グループ領域横しきい値), Setting.分布_グループ領域横しきい値, MeltWidth)
        If rCols.Count = 0 Then Exit Sub
        '切れた列の範囲は、隣の範囲の手前まで、融合幅以内に続く墨の列（しきい値未満の細い字画も）へ広げる
        Dim rInks As ArrayList = GetLinearHiLo(LinearH(rRect, 1), 1, MeltWidth)
        For nCol As Integer = 0 To rCols.Count - 1
            Dim rCol As CLoHi = CType(rCols(nCol), CLoHi)
            ' Expansion is bounded by the neighbouring column runs, and the first run may reach 0
            ' and the last rRect.Width. For example, runs 10–20 and 40–50 with an ink run 8–22
            ' turn the first into 8–22, with its limit still 40.
            Dim nMin As Integer = If(nCol = 0, 0, CType(rCols(nCol - 1), CLoHi).Hi)
            Dim nMax As Integer = If(nCol = rCols.Count - 1, rRect.Width, CType(rCols(nCol + 1), CLoHi).Lo)
            For Each rInk As CLoHi In rInks
                ' Only ink runs that truly overlap the column count; a run that merely touches its
                ' edge is left out.
                If rInk.Lo < rCol.Hi And rCol.Lo < rInk.Hi Then
                    rCol.Lo = Math.Max(nMin, Math.Min(rCol.Lo, rInk.Lo))
                    rCol.Hi = Math.Min(nMax, Math.Max(rCol.Hi, rInk.Hi))
                End If
            Next
        Next
        ' Each column becomes its own region and is recursed, so rows inside it can still be
        ' split.
        If rCols.Count > 1 Then
            For Each rCol As CLoHi In rCols
                CutGroupRect(New Rectangle(rRect.Left + rCol.Lo, rRect.Top, rCol.Length, rRect.Height), MeltWidth, rRectList)
            Next
            Exit Sub
        End If
        ' Neither direction cut the region, so it becomes a leaf: the single column run clipped to
        ' the trimmed band. This ends the recursion.
        rFirst = CType(rCols(0), CLoHi)
        rRectList.Add(New Rectangle(rRect.Left + rFirst.Lo, rRect.Top, rFirst.Length, rRect.Height))
    End Sub
    ''' <summary>
    ''' ノンブル種類の位置（ページ上下の１割、中央か左右の３分の１）にある低い領域はノンブル、
    ''' 行の切れ目が無いまま融合幅の分布_文字幅広検出上限倍を超える広い領域は挿絵、他は本文とします。
    ''' </summary>
    Private Function GetGroupStatus(ByVal rRect As Rectangle, ByVal MeltWidth As Integer, ByVal bYokogaki As Boolean) As CGroup.eGroupStatus
        ' bCenter holds when the centre lies strictly inside the middle third; on a 600-px page
        ' that is between 200 and 400.
        Dim CenterX As Integer = rRect.Left + rRect.Width \ 2
        Dim bCenter As Boolean = CenterX > Width / 3 And CenterX < Width * 2 / 3
        ' Only regions lower than 分布_左右ノンブル制限高さ can be page numbers, and other ノンブル種類 values skip
        ' the position tests.
        If rRect.Height < Setting.分布_左右ノンブル制限高さ Then
            Select Case Setting.ノンブル種類
                Case CMeTilSetting.eノンブル種類.中央下
                    ' The region must start below 90% of the page height, for example Top above
                    ' 900 on a 1000-px page.
                    If bCenter And rRect.Top > Height * 0.9 Then Return CGroup.eGroupStatus.Nombre
                Case CMeTilSetting.eノンブル種類.左右下
                    If Not bCenter And rRect.Top > Height * 0.9 Then Return CGroup.eGroupStatus.Nombre
                Case CMeTilSetting.eノンブル種類.左右上
                    ' Here the region must end within the top tenth of the page, Bottom below 100
                    ' on a 1000-px page.
                    If Not bCenter And rRect.Bottom < Height * 0.1 Then Return CGroup.eGroupStatus.Nombre
            End Select
        End If
        ' A region must exceed nWide in both directions to be tested as a picture; smaller ones
        ' are text.
        Dim nWide As Double = MeltWidth * Setting.分布_文字幅広検出上限
        If rRect.Width > nWide And rRect.Height > nWide Then
            '行の切れ目（縦書きは列、横書きは行の空白）を探す
            Dim rLines As ArrayList
            If bYokogaki Then
                ' Threshold 1 with no melting gives every ink run exactly, so any blank row or
                ' column ends a run.
                rLines = GetLinearHiLo(LinearV(rRect, 1), 1, 0)
            Else
                rLines = GetLinearHiLo(LinearH(rRect, 1), 1, 0)
            End If
            For Each rLine As CLoHi In rLines
                ' An unbroken run longer than nWide has no line gaps, which marks a picture. With
                ' MeltWidth 20 and a factor of 3, a 100-px run beats nWide 60.
                If rLine.Length > nWide Then Return CGroup.eGroupStatus.Picture
            Next
        End If
        Return CGroup.eGroupStatus.Text
    End Function
#End Region

#Region "傾き検出用の中心点"
    ''' <summary>
    ''' 縦書き行の墨の塊（PreMojiList）ごとの中心点を返します。行幅の半分に満たない塊（句読点など）は
    ''' 中心がずれるので除きます。点が無ければNothingです。
    ''' </summary>
    Public Function GetTateCenterPoints(ByRef preTate As CPreTate) As Point()
        Return GetCenterPoints(preTate.PreMojiList, preTate.Rect.Width, False)
    End Function
    ''' <summary>
    ''' 横書き行の墨の塊ごとの中心点を返します。行の高さの半分に満たない塊は除きます。
    ''' </summary>
    Public Function GetYokoCenterPoints(ByRef preYoko As CPreYoko) As Point()
        Return GetCenterPoints(preYoko.PreMojiList, preYoko.Rect.Height, True)
    End Function
    Private Function GetCenterPoints(ByVal rMojiList As ArrayList, ByVal nLineWidth As Integer, ByVal bYokogaki As Boolean) As Point()
        Dim rPoints As New List(Of Point)
        For Each rMoji As Rectangle In rMojiList
            ' The extent across the line is compared: blob width for vertical lines, height for
            ' horizontal ones. On a 40-px line a blob needs at least 20, and the centre uses
            ' integer halves.
            If IIf(bYokogaki, rMoji.Height, rMoji.Width) >= nLineWidth * 0.5 Then rPoints.Add(New Point(rMoji.Left + rMoji.Width \ 2, rMoji.Top + rMoji.Height \ 2))
        Next
        ' Callers get Nothing rather than an empty array and must check for it.
        If rPoints.Count = 0 Then Return Nothing
        Return rPoints.ToArray
    End Function
#End Region

#Region "成立前縦書きの融合とルビ"
    ''' <summary>
    ''' 隣り合う成立前行のうち、隙間が分布_行間隣接しきい値以内で、どちらかが融合縦書き幅割合より細く、
    ''' 合わせても分布_文字幅上限に収まるものを融合します（最大で融合回数まで繰り返す）。
    ''' そのあと、本文行の右に接するルビ幅の細い行をルビ（IsRubi）とします。
    ''' </summary>
    Public Sub MeltPreTategaki(ByRef curGroup As CGroup, ByVal EstMoji As Size)
        With curGroup
            ' Only vertical text groups are handled; pictures, page numbers and horizontal groups
            ' are left as they are.
            If .GroupStatus <> CGroup.eGroupStatus.Text OrElse .bYokogaki Then Exit Sub
            Dim nPreTate As Integer
            Dim rRight As CPreTate
            Dim rLeft As CPreTate
            Dim rUnion As Rectangle
            Dim bMelt As Boolean
            ' Each pass sweeps the whole list, and the loop stops early once a pass merges
            ' nothing.
            For nMelt As Integer = 1 To Setting.融合回数
                bMelt = False
                nPreTate = 0
                ' The bound is read again each time because a merge removes an item.
                Do While nPreTate < .PreTategaki.Count - 1
                    ' Lines run right to left, so item n is the right one and item n+1 its left
                    ' neighbour. The gap is right.Left minus left.Right and is negative when the
                    ' two overlap.
                    rRight = CType(.PreTategaki(nPreTate), CPreTate)
                    rLeft = CType(.PreTategaki(nPreTate + 1), CPreTate)
                    rUnion = Rectangle.Union(rRight.Rect, rLeft.Rect)
                    If rRight.Rect.Left - rLeft.Rect.Right <= EstMoji.Width * Setting.分布_行間隣接しきい値 AndAlso _
                        (rRight.Rect.Width < EstMoji.Width * Setting.融合縦書き幅割合 Or rLeft.Rect.Width < EstMoji.Width * Setting.融合縦書き幅割合) AndAlso _
                        rUnion.Width <= EstMoji.Width * Setting.分布_文字幅上限 Then
                        ' The merged line gets a fresh blob list from ScanV over the union
                        ' rectangle instead of joining the old lists.
                        Dim rMelt As New CPreTate(rUnion)
                        ScanV(rUnion, rMelt.PreMojiList, False)
                        ' The index is not advanced after a merge, so the merged line is tested at
                        ' once against its next left neighbour. Three thin lines can fold together
                        ' in one pass while the union width stays within 分布_文字幅上限.
                        .PreTategaki(nPreTate) = rMelt
                        .PreTategaki.RemoveAt(nPreTate + 1)
                        bMelt = True
                    Else
                        nPreTate += 1
                    End If
                Loop
                If Not bMelt Then Exit For
            Next
            'ルビの切り出し：右から並ぶので、本文は次の行
            For nPreTate = 0 To .PreTategaki.Count - 2
                rRight = CType(.PreTategaki(nPreTate), CPreTate)
                rLeft = CType(.PreTategaki(nPreTate + 1), CPreTate)
                ' A line counts as rubi when its width lies within the rubi bounds, its left
                ' neighbour is within the line-gap limit, and that neighbour is at least body
                ' width. Otherwise IsRubi becomes False.
                rRight.IsRubi = rRight.Rect.Width >= EstMoji.Width * Setting.分布_ルビ幅下限 AndAlso _
                    rRight.Rect.Width <= EstMoji.Width * Setting.分布_ルビ幅上限 AndAlso _
                    rRight.Rect.Left - rLeft.Rect.Right <= EstMoji.Width * Setting.分布_行間隣接しきい値 AndAlso _
                    rLeft.Rect.Width >= EstMoji.Width * Setting.分布_文字幅下限
            Next
        End With
    End Sub
    ''' <summary>
    ''' Applies the per-group overload to every group; that overload skips non-text and horizontal
    ''' groups itself.
    ''' </summary>
    Public Sub SplitRubi(ByRef rGroupList As ArrayList, ByVal EstMoji As Size)
        For Each Group As CGroup In rGroupList
            SplitRubi(Group, EstMoji)
        Next
    End Sub
    ''' <summary>
    ''' ルビを巻き込んで幅が分布_文字幅広検出下限〜上限倍になった行を、左の推定文字幅分の本文行と
    ''' 右に残るルビ行（IsRubi）に分けます。
    ''' </summary>
    Public Sub SplitRubi(ByRef curGroup As CGroup, ByVal EstMoji As Size)
        With curGroup
            If .GroupStatus <> CGroup.eGroupStatus.Text OrElse .bYokogaki Then Exit Sub
            ' A copy is iterated because lines are replaced and inserted in the real list.
            For Each preTate As CPreTate In New ArrayList(.PreTategaki)
                Dim w As Integer = preTate.Rect.Width
                ' Lines already marked as rubi are never split.
                If Not preTate.IsRubi AndAlso w >= EstMoji.Width * Setting.分布_文字幅広検出下限 AndAlso w < EstMoji.Width * Setting.分布_文字幅広検出上限 Then
                    ' The body keeps the left EstMoji.Width. For Left 100, width 55 and an EstMoji
                    ' width of 40, the body spans 100–140 and the rubi 140–155.
                    Dim preBody As New CPreTate(New Rectangle(preTate.Rect.Left, preTate.Rect.Top, EstMoji.Width, preTate.Rect.Height))
                    Dim preRubi As New CPreTate(New Rectangle(preTate.Rect.Left + EstMoji.Width, preTate.Rect.Top, w - EstMoji.Width, preTate.Rect.Height))
                    preRubi.IsRubi = True
                    ' Both halves are rescanned so their blob lists match the new rectangles.
                    ScanV(preBody.Rect, preBody.PreMojiList, False)
                    ScanV(preRubi.Rect, preRubi.PreMojiList, False)
                    ' The original is replaced by the body, and InsertPrev is given preBody as the
                    ' anchor for preRubi. Since the list runs right to left, the rubi belongs
                    ' before its body.
                    .PreTategaki(.PreTategaki.IndexOf(preTate)) = preBody
                    InsertPrev(.PreTategaki, preBody, preRubi)
                End If
            Next
        End With
    End Sub
#End Region

#Region "暫定文字"
    ''' <summary>
    ''' 成立前文字分類：墨の塊の高さが行幅の分布_文字幅下限〜上限倍なら１文字と確定（Fixed）、
    ''' 下限未満は短い（Shorty）、それより高いものは不明（Unknown）としてTestMojiListに並べます。
    ''' </summary>
    Public Sub Classified(ByRef curPreTate As CPreTate)
        With curPreTate
            ' Cleared first so that repeated calls rebuild the list rather than append to it.
            .TestMojiList.Clear()
            ' Height is measured against the line width. With bounds 0.8 and 1.2 on a 40-px line,
            ' heights 30, 40 and 60 give Shorty, Fixed and Unknown.
            Dim nWidth As Integer = .Rect.Width
            For Each rPreMoji As Rectangle In .PreMojiList
                Dim rStatus As CTestMoji.eTestStatus = CTestMoji.eTestStatus.Unknown
                If rPreMoji.Height < nWidth * Setting.分布_文字幅下限 Then
                    rStatus = CTestMoji.eTestStatus.Shorty
                ElseIf rPreMoji.Height <= nWidth * Setting.分布_文字幅上限 Then
                    rStatus = CTestMoji.eTestStatus.Fixed
                End If
                .TestMojiList.Add(New CTestMoji(rPreMoji, rStatus))
            Next
        End With
    End Sub
    Public Sub MeltOnceTategakiOld(ByRef curGroup As CGroup, ByVal EstMoji As Size)
        ' Every line of the group is passed on, whatever the group's kind or the line's rubi mark.
        For Each preTate As CPreTate In curGroup.PreTategaki
            MeltOnceTategakiOld(preTate)
        Next
    End Sub
    Public Sub MeltOnceTategakiNew(ByRef curGroup As CGroup, ByVal EstMoji As Size)
        For Each preTate As CPreTate In curGroup.PreTategaki
            MeltOnceTategakiNew(preTate)
        Next
    End Sub
#End Region

#Region "本縦書き文字"
    ''' <summary>
    ''' グループの成立前行から本縦書き行を作り直します。ルビ行の暫定文字は、その左の本文行で
    ''' 中点を縦に含む文字のRubiListに付け、付かなかったものはLostRubiに残します。行頭が空白の
    ''' 行は段落の始め（IsHead）、グループの下端より１文字以上手前で終わる行は段落の終わり（IsFoot）です。
    ''' </summary>
    Public Sub TransCompMoji(ByRef curGroup As CGroup, ByVal MojiWidth As Integer)
        With curGroup
            ' Both lists are rebuilt from scratch on each call.
            .CompTategaki.Clear()
            .LostRubi.Clear()
            ' Rubi characters collect here from the rubi lines met since the last body line. In
            ' right-to-left order they belong to the next body line found.
            Dim rRubiList As New ArrayList
            For nPreTate As Integer = 0 To .PreTategaki.Count - 1
                Dim preTate As CPreTate = CType(.PreTategaki(nPreTate), CPreTate)
                ' Hidden lines are skipped completely and contribute neither body nor rubi.
                If Not preTate.IsVisible Then Continue For
                If preTate.IsRubi Then
                    rRubiList.AddRange(preTate.OnceMojiList)
                    Continue For
                End If
                Dim rComp As CCompTate = TransCompMoji(preTate, MojiWidth)
                ' The index counts all lines, hidden ones included, so it points back into
                ' PreTategaki.
                rComp.iPreTateIndex = nPreTate
                For Each rRubi As COnceMoji In rRubiList
                    If rRubi.IsNull Then Continue For
                    ' A rubi character joins the body character whose vertical span holds its
                    ' midpoint. With Top 200 and height 15 the midpoint is 207, so a character
                    ' spanning 180–220 takes it.
                    Dim RubiMid As Integer = rRubi.Rect.Top + rRubi.Rect.Height \ 2
                    Dim bAdd As Boolean = False
                    For Each rMoji As CCompMoji In rComp.MojiList
                        If rMoji.Rect.Top <= RubiMid And RubiMid < rMoji.Rect.Bottom Then rMoji.RubiList.Add(rRubi) : bAdd = True
                    Next
                    ' No body character covers the midpoint, so the rubi's rectangle is kept in
                    ' LostRubi.
                    If Not bAdd Then .LostRubi.Add(rRubi.Rect)
                Next
                ' Cleared so that rubi never carry over past the body line that follows them.
                rRubiList.Clear()
                If rComp.MojiList.Count > 0 Then
                    ' A blank first character is an indent and marks a paragraph start. A last
                    ' character ending above the group's bottom minus MojiWidth marks a paragraph
                    ' end, for example below 960 for a bottom of 1000 and MojiWidth 40.
                    rComp.IsHead = CType(rComp.MojiList(0), CCompMoji).IsNull
                    rComp.IsFoot = CType(rComp.MojiList(rComp.MojiList.Count - 1), CCompMoji).Rect.Bottom < .Rect.Bottom - MojiWidth
                End If
                .CompTategaki.Add(rComp)
            Next
            ' Rubi lines after the leftmost body line have no body left to attach to, so they all
            ' go to LostRubi.
            For Each rRubi As COnceMoji In rRubiList
                If Not rRubi.IsNull Then .LostRubi.Add(rRubi.Rect)
            Next
        End With
    End Sub
    ''' <summary>
    ''' 成立前行の暫定文字から本縦書き行を１本作ります（行の印は呼び出し側が付けます）。
    ''' 墨が縦横ともMojiWidthの半分以下の小さな字（句読点・小書き）は行頭禁則（IsDownKinsoku）、
    ''' 最後の表示文字はIsLastです。分布_字間微調整では続く２文字の境を近くの墨の隙間の中ほどに移し、
    ''' 分布_不要スペース刈り取りでは３個目以降の連続空白と末尾の空白を隠します。
    ''' </summary>
    Public Function TransCompMoji(ByRef curPreTate As CPreTate, ByVal MojiWidth As Integer) As CCompTate
        Dim rComp As New CCompTate(curPreTate.Rect, 0)
        ' nNull counts consecutive blanks and resets on each inked character.
        Dim nNull As Integer = 0
        Dim bCut As Boolean = CBool(Setting.分布_不要スペース刈り取り)
        For Each rOnce As COnceMoji In curPreTate.OnceMojiList
            Dim rMoji As New CCompMoji
            rMoji.Rect = rOnce.Rect
            rMoji.IsNull = rOnce.IsNull
            If rOnce.IsNull Then
                nNull += 1
                ' With trimming on, the first two blanks of a run stay visible and later ones are
                ' hidden, so four blanks leave two shown.
                rMoji.IsVisble = Not (bCut And nNull > 2)
            Else
                nNull = 0
                ' Ink bounds decide, not the cell. With MojiWidth 40, an ink box of 20×20 is a
                ' small mark, but 20×30 is not.
                Dim rInk As Rectangle = GetMinRect(rOnce.Rect)
                rMoji.IsDownKinsoku = rInk.Width <= MojiWidth * 0.5 And rInk.Height <= MojiWidth * 0.5
            End If
            rComp.MojiList.Add(rMoji)
        Next
        '字間微調整：続く２文字の境を、境のある墨の隙間の中ほどへ寄せる。境が字を切っていれば、境から半文字以内で一番広い隙間の中ほどへ
        If CBool(Setting.分布_字間微調整) Then
            For nMoji As Integer = 1 To rComp.MojiList.Count - 1
                Dim rUp As CCompMoji = CType(rComp.MojiList(nMoji - 1), CCompMoji)
                Dim rDown As CCompMoji = CType(rComp.MojiList(nMoji), CCompMoji)
                ' Only two inked characters that share an exact border are adjusted.
                If rUp.IsNull Or rDown.IsNull Or rUp.Rect.Bottom <> rDown.Rect.Top Then Continue For
                Dim rSpan As Rectangle = Rectangle.FromLTRB(rUp.Rect.Left, rUp.Rect.Top, rUp.Rect.Right, rDown.Rect.Bottom)
                ' These are the ink runs over both cells, as offsets from rSpan.Top; the gaps
                ' between consecutive runs are the candidates.
                Dim rInks As ArrayList = GetLinearHiLo(LinearV(rSpan, 1), 1, 0)
                ' Without a usable gap, the border stays where it was.
                Dim nBorder As Integer = rUp.Rect.Bottom
                Dim nWide As Integer = 0
                For nInk As Integer = 1 To rInks.Count - 1
                    Dim nGapTop As Integer = rSpan.Top + CType(rInks(nInk - 1), CLoHi).Hi
                    Dim nGapBottom As Integer = rSpan.Top + CType(rInks(nInk), CLoHi).Lo
                    ' nDist is 0 when the border lies inside the gap; otherwise it is the distance
                    ' to the nearer gap edge.
                    Dim nDist As Integer = Math.Max(0, Math.Max(nGapTop - rUp.Rect.Bottom, rUp.Rect.Bottom - nGapBottom))
                    If nDist = 0 Then nBorder = (nGapTop + nGapBottom) \ 2 : Exit For
                    ' Otherwise the widest gap within half a character wins. Border 100, gaps
                    ' 90–94 and 110–120 and MojiWidth 40 give distances 6 and 10 and widths 4 and
                    ' 10, so the border moves to 115.
                    If nDist <= MojiWidth \ 2 AndAlso nGapBottom - nGapTop > nWide Then nWide = nGapBottom - nGapTop : nBorder = (nGapTop + nGapBottom) \ 2
                Next
                ' Both cells take the new border so they stay adjacent, and the lower cell's new
                ' top is what the next pair compares.
                rUp.Rect = Rectangle.FromLTRB(rUp.Rect.Left, rUp.Rect.Top, rUp.Rect.Right, nBorder)
                rDown.Rect = Rectangle.FromLTRB(rDown.Rect.Left, nBorder, rDown.Rect.Right, rDown.Rect.Bottom)
            Next
        End If
        ' Scans from the end. With trimming, trailing blanks are hidden until a visible character
        ' is found, which gets IsLast; without trimming, a visible trailing blank can be the last.
        For nMoji As Integer = rComp.MojiList.Count - 1 To 0 Step -1
            Dim rMoji As CCompMoji = CType(rComp.MojiList(nMoji), CCompMoji)
            If rMoji.IsNull And bCut Then
                rMoji.IsVisble = False
            ElseIf rMoji.IsVisble Then
                rMoji.IsLast = True
                Exit For
            End If
        Next
        Return rComp
    End Function
#End Region
End Class
