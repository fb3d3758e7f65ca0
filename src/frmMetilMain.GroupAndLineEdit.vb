Option Strict Off
Option Explicit On

Imports System.IO.Path
Imports System.Drawing.Drawing2D
Imports MeCommon

Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the selected group's content according to its GroupStatus, then recalculates the
    ''' page-level values in the selected grid row. The row's cells hold the column count (3), the
    ''' nombre mark (4), the estimated size (9), the nombre rectangle (CELL_NOMBRE) and the colours.
    ''' The radio-button and chkDangumi handlers call it directly with Nothing arguments, so its
    ''' guards also apply to them.
    ''' </summary>
    Private Sub btnRescan_Group_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRescan_Group.Click
        ' bBusy is raised by other handlers while they change controls in code, so this exits
        ' instead of rebuilding halfway through such a change.
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        If m_SelectObject Is Nothing Then Exit Sub
        Dim Obj As CGroup
        Dim RubiSize As Size
        Dim nColumn As Integer
        Dim nColumnCount As Integer
        ' Only the first selected row is used. Every later cell write goes to that page's row.
        Dim nRow As DataGridViewRow = gridDir.SelectedRows.Item(0)

        'グループのソートはすぐに行っておく
        CMeTilAnalyze.SortGroupList(m_GroupList, m_NovelAnalyze.isYokogaki)

        'グループの種類で処置分け
        Obj = CType(m_SelectObject, CGroup)
        Dim nRatio As Double
        Dim nNombreRect As Rectangle
        With Obj
            Select Case .GroupStatus
                Case CGroup.eGroupStatus.Text
                    ' Vertical text runs a fixed pipeline: pre-lines, size estimate, melting and
                    ' rubi split, provisional characters, final characters. Each step consumes
                    ' what the previous one left in Obj, so the order cannot be changed.
                    ' Horizontal text only builds its pre-lines.
                    If Not .bYokogaki Then
                        '縦書き
                        '①成立前縦書きをする
                        m_NovelAnalyze.MakePreTategaki(Obj, 1)
                        '②ルビ込み文字の推定サイズを求める
                        m_NovelAnalyze.EstSize = Text2Size(CStr(nRow.Cells(CELL_MOJI).Value))
                        ' When the stored size text gives zero width, the size is estimated from
                        ' the group itself. Every later step depends on EstSize, so it must be
                        ' nonzero here.
                        If m_NovelAnalyze.EstSize.Width = 0 Then
                            m_NovelAnalyze.EstSize = m_NovelAnalyze.GetEstimatedSize(Obj, 10)
                        End If
                        '③ルビを切り出し、前縦書きを溶かす
                        m_NovelAnalyze.MeltPreTategaki(Obj, m_NovelAnalyze.EstSize)
                        ' Rubi are split off with the same EstSize used for melting, so both steps
                        ' agree on which strips count as body text.
                        m_NovelAnalyze.SplitRubi(Obj, m_NovelAnalyze.EstSize)
                        '④成立前縦書きからルビを含む暫定文字を確定する
                        If m_Setting.暫定_成立前文字分類 Then
                            ' The setting picks between two provisional-character paths. Only the
                            ' newer path classifies the pre-characters first.
                            m_NovelAnalyze.Classified(Obj)
                            m_NovelAnalyze.MeltOnceTategakiNew(Obj, m_NovelAnalyze.EstSize)
                        Else
                            m_NovelAnalyze.MeltOnceTategakiOld(Obj, m_NovelAnalyze.EstSize)
                        End If
                        '⑤暫定文字からルビ単位を本縦書き文字に確定する
                        'Column数の多い文字はルビ分離個数に惑わされるのでこの２段上げ
                        nColumn = m_NovelAnalyze.GetEstimatedSize(Obj, CInt(m_NovelAnalyze.EstSize.Width * 0.8)).Width
                        If nColumn < m_NovelAnalyze.EstSize.Width Then nColumn = m_NovelAnalyze.EstSize.Width
                        ' Final characters are built with the widened column size. AdjustGroup
                        ' then checks the whole list, because the rebuilt group can now differ in
                        ' size from its neighbours.
                        m_NovelAnalyze.TransCompMoji(Obj, nColumn)

                        'この時点でm_GroupListのチェック
                        m_NovelAnalyze.AdjustGroup(m_GroupList)
                    Else
                        '横書きの時のセット
                        m_NovelAnalyze.MakePreYokogaki(Obj, 1)

                    End If
                ' A picture group keeps no text. Its final list holds one line covering the whole
                ' group rectangle, flagged IsPicture, so the preview and output treat it as one
                ' image block.
                Case CGroup.eGroupStatus.Picture
                    .PreTategaki.Clear()
                    .PreYokogaki.Clear()
                    .CompTategaki.Clear()
                    Dim aryComp As New CCompTate(.Rect, 0)
                    aryComp.IsPicture = True
                    .CompTategaki.Add(aryComp)
                ' None and Nombre groups are emptied the same way. Their rectangle and status stay
                ' on the group for the page-level recalculation below.
                Case CGroup.eGroupStatus.None
                    .PreTategaki.Clear()
                    .PreYokogaki.Clear()
                    .CompTategaki.Clear()
                Case CGroup.eGroupStatus.Nombre
                    .PreTategaki.Clear()
                    .PreYokogaki.Clear()
                    .CompTategaki.Clear()
            End Select
        End With

        '推定ルビ幅の再セット
        RubiSize = m_NovelAnalyze.GetEstimatedSize(m_GroupList, 10)
        ' The estimate covers every group on the page, not just the edited one. IIf evaluates both
        ' branches, so Size2Text runs even when "-" is written.
        nRow.Cells(CELL_MOJI).Value = IIf(RubiSize.Width = 0, "-", Size2Text(RubiSize))
        'ノンブル領域の再セット
        nRatio = m_NovelAnalyze.OrignalWidth / m_NovelAnalyze.Width
        Dim nPos As Rectangle = m_NovelAnalyze.GetNombreRect(m_GroupList)
        nNombreRect = New Rectangle(CInt(nPos.X * nRatio), CInt(nPos.Y * nRatio), CInt(nPos.Width * nRatio), CInt(nPos.Height * nRatio))
        ' A zero-width nombre rectangle writes "-" here and clears the mark in cell 4. The two
        ' cells therefore always agree.
        nRow.Cells(CELL_NOMBRE).Value = IIf(nNombreRect.Width = 0, "-", Rectangle2Text(nNombreRect))
        nRow.Cells(CELL_NOMBRE_OK).Value = IIf(nNombreRect.Width = 0, "", "あり")
        ' The column count is taken from the re-sorted group list, so a reclassified group changes
        ' it at once.
        nColumnCount = CMeTilAnalyze.GetColumnCount(m_GroupList)
        nRow.Cells(CELL_COL).Value = IIf(nColumnCount = 0, "", nColumnCount.ToString())
        SetCellColor(nRow)
        '選択されているセルの選択を変更、Imageを変える
        SetSelectedRowChange(False, False, 0, 127, 255, True)
        ' The selection view is refreshed after the row change, because the group's line lists
        ' were just replaced.
        ViewSelectObject(m_SelectObject)
        SetEditing(True)
        SetButton(True)
    End Sub

    ''' <summary>
    ''' The X/Y/幅/高さ boxes move or resize the selected group, with the mouse path's bounds: at
    ''' least 10 wide and high, left and top from 0, right and bottom inside m_Size. A
    ''' value outside them puts the group's values back in the boxes. The group is then rescanned
    ''' as after a drag. ViewSelectObject fills the boxes under bBusy, and its empty form clears
    ''' them only after the selection has gone, so neither counts as an edit.
    ''' </summary>
    Private Sub numGroup_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numGroupX.ValueChanged, numGroupY.ValueChanged, numGroupW.ValueChanged, numGroupH.ValueChanged
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        If Not TypeOf m_SelectObject Is CGroup OrElse Not m_GroupList.Contains(m_SelectObject) Then Exit Sub

        Dim rct As New Rectangle(CInt(numGroupX.Value), CInt(numGroupY.Value), CInt(numGroupW.Value), CInt(numGroupH.Value))
        If rct.Width < 10 Then rct.Width = 10
        If rct.Height < 10 Then rct.Height = 10
        If rct.Left < 0 Or rct.Top < 0 Or rct.Right >= m_Size.Width Or rct.Bottom >= m_Size.Height Then
            ViewSelectObject(m_SelectObject)
            Exit Sub
        End If
        m_SelectObject.rect = rct
        SetEditing(True)
        SetButton(True)
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
        picView.Invalidate()
        btnRescan_Group_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The page angle is written to cell 8 with two decimals (1.5 becomes "1.50"). The image is
    ''' re-rotated and the preview redrawn at once, without rescanning any groups.
    ''' </summary>
    Private Sub numPageAngle_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numPageAngle.ValueChanged
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        'すぐに画面表示を行う
        Dim nRow As DataGridViewRow = gridDir.SelectedRows.Item(0)
        nRow.Cells(CELL_ANGLE).Value = numPageAngle.Value.ToString("0.00")
        ' The rotation uses the preview interpolation option from m_Option. SetPreview then
        ' rebuilds the preview from m_SrcImage, m_RoleImage and m_BWImage.
        ImageRole(CDbl(numPageAngle.Value), 0, 0, 100, CType(m_Option.プレビュー補間法, CMeTilSetting.e補間法))
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, CType(m_Option.プレビュー補間法, CMeTilSetting.e補間法))
        picView.Invalidate()
        Me.pnlView.Focus()
    End Sub

    ''' <summary>
    ''' Keeps the three levels in order, min &lt; half &lt; max, with gaps of at least 2 between min
    ''' and max and at least 1 around half. Changing min or max also moves half so it keeps its
    ''' relative position between them.
    ''' </summary>
    Private Sub numLevel_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numLevelHalf.ValueChanged, numLevelMax.ValueChanged, numLevelMin.ValueChanged
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        Dim nRow As DataGridViewRow = gridDir.SelectedRows.Item(0)
        Dim nRange As Single

        ' SetNumericValue changes other level controls, which raises this same event again. bBusy
        ' makes those nested calls exit, so only the user's change drives the adjustment.
        bBusy = True
        Select Case sender.name
            Case "numLevelMin"
                ' nRange is read from m_Level before it is overwritten below, so it is half's
                ' position in the old range. Example: with Black 0, Gray 127 and White 255, nRange
                ' is about 0.498. Moving min to 50 places half at about 50 + 205 × 0.498 ≈ 152.
                nRange = CSng(m_Level.Gray - m_Level.Black) / CSng(m_Level.White - m_Level.Black)
                If numLevelMax.Value < numLevelMin.Value + 2 Then SetNumericValue(numLevelMax, numLevelMin.Value + 2)
                SetNumericValue(numLevelHalf, CSng(numLevelMin.Value) + CSng(numLevelMax.Value - numLevelMin.Value) * nRange)
            Case "numLevelHalf"
                ' Moving half only pushes min and max away when they get closer than 1. No
                ' proportional rescaling is done here.
                If numLevelMax.Value < numLevelHalf.Value + 1 Then SetNumericValue(numLevelMax, numLevelHalf.Value + 1)
                If numLevelMin.Value > numLevelHalf.Value - 1 Then SetNumericValue(numLevelMin, numLevelHalf.Value - 1)
            Case "numLevelMax"
                nRange = CSng(m_Level.Gray - m_Level.Black) / CSng(m_Level.White - m_Level.Black)
                If numLevelMin.Value > numLevelMax.Value - 2 Then SetNumericValue(numLevelMin, numLevelMax.Value - 2)
                SetNumericValue(numLevelHalf, CSng(numLevelMin.Value) + CSng(numLevelMax.Value - numLevelMin.Value) * nRange)
        End Select
        ' bBusy is cleared before m_Level is written back. The controls now hold their final
        ' values, and later events must run normally again.
        bBusy = False
        m_Level.Black = CInt(numLevelMin.Value)
        m_Level.Gray = CInt(numLevelHalf.Value)
        m_Level.White = CInt(numLevelMax.Value)
        'ページのlevelも変わる
        nRow.Cells(CELL_LEVEL).Value = Level2Text(m_Level)
        SetEditing(True)
        SetButton(True)
        SetCellColor(nRow)
        SetSelectedRowChange(True, False, 0, 127, 255, True)
    End Sub

    ''' <summary>
    ''' The dialog receives the current three level values. The page is marked edited and refreshed
    ''' only when ShowDlg reports success.
    ''' </summary>
    Private Sub btnLevelCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLevelCopy.Click, mnuToolLevelCopy.Click
        Dim nDlg As New frmLevelCopy
        With nDlg
            If .ShowDlg(Me, New CLevel(CInt(numLevelMin.Value), CInt(numLevelHalf.Value), CInt(numLevelMax.Value))) Then
                SetEditing(True)
                SetSelectedRowChange(True, False, 0, 127, 255, True)
            End If
        End With
        ' The dialog is disposed whether or not it succeeded.
        nDlg.Dispose()
    End Sub

    ''' <summary>
    ''' Sets the selected group's type from the radio buttons, then rebuilds the group and the
    ''' preview. Only vertical text keeps chkDangumi available.
    ''' </summary>
    Private Sub radGroupType_tate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radGroupType_tate.CheckedChanged, radGroupType_yoko.CheckedChanged, radGroupType_pic.CheckedChanged, radGroupType_nombre.CheckedChanged, radGroupType_none.CheckedChanged
        If bLoading Or bBusy Then Exit Sub
        If m_SelectObject Is Nothing Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        ' CheckedChanged fires both for the button being unchecked and for the one being checked.
        ' Skipping the unchecked one makes the rebuild run once per click.
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        Dim nObj As CGroup
        nObj = CType(m_SelectObject, CGroup)
        If radGroupType_tate.Checked Then
            nObj.GroupStatus = CGroup.eGroupStatus.Text
            ' Only the two text choices set bYokogaki. Picture, nombre and none leave the previous
            ' orientation on the group.
            nObj.bYokogaki = False
            chkDangumi.Enabled = True
        ElseIf radGroupType_yoko.Checked Then
            nObj.GroupStatus = CGroup.eGroupStatus.Text
            nObj.bYokogaki = True
            chkDangumi.Enabled = False

        ElseIf radGroupType_pic.Checked Then
            nObj.GroupStatus = CGroup.eGroupStatus.Picture
            chkDangumi.Enabled = False

        ElseIf radGroupType_nombre.Checked Then
            nObj.GroupStatus = CGroup.eGroupStatus.Nombre
            chkDangumi.Enabled = False
        ElseIf radGroupType_none.Checked Then
            nObj.GroupStatus = CGroup.eGroupStatus.None
            chkDangumi.Enabled = False
        End If
        nObj = Nothing
        ' Rebuilds through the group rescan handler. m_SelectObject must still be the group at
        ' this point, because that handler casts it to CGroup.
        btnRescan_Group_Click(Nothing, Nothing)

        'btnRescan_Line_Click内でのパーツ設定が既に実行されていると前段階の前縦書き状態なのだが、
        'btnRescan_Line_Click内では縦組でないと横組状態になっているのだった。
        'なのでここでSetPreview()を実行？するのだった。
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, CType(m_Option.プレビュー補間法, CMeTilSetting.e補間法))
        picView.Invalidate()
        Me.pnlView.Focus()


    End Sub

    ''' <summary>
    ''' Stores the dangumi flag on the selected group, then rebuilds the group so the flag takes
    ''' effect before the preview is redrawn.
    ''' </summary>
    Private Sub chkDangumi_CheckedChanged(sender As Object, e As EventArgs) Handles chkDangumi.CheckedChanged
        If bLoading Or bBusy Then Exit Sub
        If m_SelectObject Is Nothing Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        Dim nObj As CGroup
        nObj = CType(m_SelectObject, CGroup)
        nObj.IsDangumi = Me.chkDangumi.Checked
        btnRescan_Group_Click(Nothing, Nothing)
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, CType(m_Option.プレビュー補間法, CMeTilSetting.e補間法))
        picView.Invalidate()
        Me.pnlView.Focus()
    End Sub

    ''' <summary>
    ''' Copies all eight line checkboxes onto the selected line, which must be a CCompTate here.
    ''' First it enforces that AddCr implies Foot: unchecking Foot clears AddCr, and checking AddCr
    ''' sets Foot.
    ''' </summary>
    Private Sub chkLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLineIsVisible.CheckedChanged, chkLineIsPicture.CheckedChanged, chkLineIsPageHead.CheckedChanged, chkLineIsPageFoot.CheckedChanged, chkLineIsHead.CheckedChanged, chkLineIsFoot.CheckedChanged, chkLineIsDown.CheckedChanged, chkLineIsAddCr.CheckedChanged
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        If m_SelectObject Is Nothing Then Exit Sub
        ' bBusy is raised before the checkboxes are changed in code. The CheckedChanged events
        ' they raise then exit instead of re-entering mid-update.
        bBusy = True
        '整合性調節
        If sender.name = "chkLineIsFoot" And Not chkLineIsFoot.Checked Then
            chkLineIsAddCr.Checked = False
        End If
        If sender.name = "chkLineIsAddCr" And chkLineIsAddCr.Checked Then
            chkLineIsFoot.Checked = True
        End If
        ' Every flag is copied, not just the one clicked, so the line always matches the whole
        ' checkbox set after the consistency fix.
        Dim nLine As CCompTate = CType(m_SelectObject, CCompTate)
        nLine.IsHead = chkLineIsHead.Checked
        nLine.IsFoot = chkLineIsFoot.Checked
        nLine.IsAddCr = chkLineIsAddCr.Checked
        nLine.IsPageHead = chkLineIsPageHead.Checked
        nLine.IsPageFoot = chkLineIsPageFoot.Checked
        nLine.IsDown = chkLineIsDown.Checked
        nLine.IsVisible = chkLineIsVisible.Checked
        nLine.IsPicture = Me.chkLineIsPicture.Checked
        nLine = Nothing
        bBusy = False
        SetEditing(True)
        SetButton(True)
        ViewSelectObject(m_SelectObject)
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, CType(m_Option.プレビュー補間法, CMeTilSetting.e補間法))
        picView.Invalidate()
        Me.pnlView.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds the selected line with its right edge moved out to the rightmost rubi of its
    ''' characters, where that lies beyond it. The line is rescanned and split into characters
    ''' again, and it replaces the old line in its group while keeping the user's flags.
    ''' </summary>
    Private Sub btnLineRubiMelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineRubiMelt.Click
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        If m_SelectObject Is Nothing Then Exit Sub
        Dim nRow As DataGridViewRow = gridDir.SelectedRows.Item(0)

        'notice ルビ領域は現状の行幅に関わらず総ルビ数一定の原則に従い縦組後の行幅よりも長い場合があるのだった。
        'よってルビの右端を行幅右端とする。
        Dim nMoji As CCompMoji
        Dim nOnce As COnceMoji
        Dim nRight As Integer = m_SelectObject.rect.Right

        ' nRight becomes the largest Right over the line and all rubi rectangles of its characters,
        ' so the line only widens. Left, top and bottom stay those of the current line.
        For Each nMoji In m_SelectObject.MojiList
            For Each nOnce In nMoji.RubiList
                If nRight < nOnce.Rect.Right Then nRight = nOnce.Rect.Right
            Next
        Next

        Dim nRect As Rectangle = Rectangle.FromLTRB(m_SelectObject.rect.x, m_SelectObject.rect.y, nRight, m_SelectObject.rect.bottom)
        Dim EstSize As Size

        ' A square size of the new width is used as the column width for building characters.
        EstSize = New Size(nRect.Width, nRect.Width)

        'CPreTateに加工（縦組といっても横組状態なだけだが）
        Dim nPre As New CPreTate(nRect)
        ' ScanV fills the pre-character list from the widened rectangle. The same pre-line
        ' pipeline as the group rescan then runs on this single line.
        m_NovelAnalyze.ScanV(nPre.Rect, nPre.PreMojiList, False) 'この時適応レベルを直接計測しない場合、レベル１０下限で、２分した時MojiEdgeにかからないと切り出せないことが多い為
        'nPre.PreMojiListの切り分け
        If m_Setting.暫定_成立前文字分類 Then
            m_NovelAnalyze.Classified(nPre)
            m_NovelAnalyze.MeltOnceTategakiNew(nPre)
        Else
            m_NovelAnalyze.MeltOnceTategakiOld(nPre)
        End If

        ' This overload returns a new final line built from the pre-line, instead of updating a
        ' group in place.
        Dim nComp As CCompTate = m_NovelAnalyze.TransCompMoji(nPre, EstSize.Width)

        Dim aryGroup As CGroup
        Dim eachobj As Integer
        ' The new line replaces the old one at the same index in the first text group that holds
        ' it, so reading order is kept.
        For Each aryGroup In m_GroupList
            If aryGroup.GroupStatus = CGroup.eGroupStatus.Text Then
                If aryGroup.CompTategaki.Contains(m_SelectObject) Then
                    eachobj = aryGroup.CompTategaki.IndexOf(m_SelectObject)
                    aryGroup.CompTategaki.Item(eachobj) = nComp
                    Exit For
                End If
            End If
        Next

        '通常のフラグ保存
        Dim SelLine As CCompTate = CType(m_SelectObject, CCompTate)
        nComp.IsHead = SelLine.IsHead
        nComp.IsFoot = SelLine.IsFoot
        nComp.IsAddCr = SelLine.IsAddCr
        nComp.IsPageHead = SelLine.IsPageHead
        nComp.IsPageFoot = SelLine.IsPageFoot
        nComp.IsDown = SelLine.IsDown
        nComp.IsVisible = SelLine.IsVisible
        nComp.IsPicture = SelLine.IsPicture
        SelLine = Nothing

        ' The selection moves to the new line only after the group search. That search had to find
        ' the old reference in CompTategaki.
        m_SelectObject = nComp
        SetEditing(True)
        SetButton(True)
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, CType(m_Option.プレビュー補間法, CMeTilSetting.e補間法))
        ViewSelectObject(m_SelectObject)
        picView.Invalidate()
        Me.pnlView.Focus()
    End Sub

    ''' <summary>
    ''' Merges the selected line with the neighbouring entries of its group whose edges touch it.
    ''' The combined rectangle is rescanned as one line, the old rubi are reattached by vertical
    ''' position, and the absorbed neighbours are removed.
    ''' </summary>
    Private Sub btnLineMelt_Click(sender As Object, e As EventArgs) Handles btnLineMelt.Click
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        If m_SelectObject Is Nothing Then Exit Sub
        Dim nRow As DataGridViewRow = gridDir.SelectedRows.Item(0)
        Dim bLeft As Boolean = False '篇があれば二つに割れる
        Dim bRight As Boolean = False
        Dim nLeft As CCompTate = Nothing
        Dim nRigth As CCompTate = Nothing

        Dim EstSize As Size
        Dim nPreTate As CPreTate
        Dim nRect As Rectangle
        Dim nComp As CCompTate

        '左右の隣接行を探す
        Dim eachGroup As CGroup
        ' The neighbours are the entries just before and after the selected line in its group's
        ' CompTategaki order.
        Dim eachOBJ As Integer = -1
        For Each eachGroup In m_GroupList
            eachOBJ = -1
            If eachGroup.GroupStatus = CGroup.eGroupStatus.Text Then
                If eachGroup.CompTategaki.Contains(m_SelectObject) Then
                    eachOBJ = eachGroup.CompTategaki.IndexOf(m_SelectObject)
                    If eachOBJ <> -1 Then
                        If eachOBJ > 0 Then
                            nLeft = CType(eachGroup.CompTategaki.Item(eachOBJ - 1), CCompTate)
                        End If
                        ' When the selected line is last in the list, only the preceding entry is
                        ' kept.
                        If eachOBJ >= eachGroup.CompTategaki.Count - 1 Then Exit For
                        nRigth = CType(eachGroup.CompTategaki.Item(eachOBJ + 1), CCompTate)
                        Exit For
                    End If
                End If
            End If
        Next

        If nLeft IsNot Nothing Then '左行がある
            ' The preceding entry touches when its left edge is within 5 px of the selected right
            ' edge, meaning it lies just to the right. Example: right edge 300 and left edge 303
            ' give 3 < 5, so it is merged.
            If Math.Abs(nLeft.Rect.Left - m_SelectObject.rect.Right) < 5 Then bLeft = True
        End If
        If nRigth IsNot Nothing Then '右行がある
            ' The following entry touches when its right edge is within 5 px of the selected left
            ' edge, meaning it lies just to the left.
            If Math.Abs(nRigth.Rect.Right - m_SelectObject.rect.Left) < 5 Then bRight = True
        End If

        nRect = m_SelectObject.rect
        If bLeft Then
            ' A touching preceding entry extends the rectangle rightward to its right edge. A
            ' touching following entry extends it leftward to its X. Top and bottom stay those of
            ' the selected line.
            nRect = Rectangle.FromLTRB(nRect.X, nRect.Y, nLeft.Rect.Right, nRect.Bottom)
        End If
        If bRight Then
            nRect = Rectangle.FromLTRB(nRigth.Rect.X, nRect.Y, nRect.Right, nRect.Bottom)
        End If

        ' A square of the merged width becomes the column size for the rebuilt characters.
        EstSize = New Size(nRect.Width, nRect.Width)
        nPreTate = New CPreTate(nRect)
        m_NovelAnalyze.ScanV(nPreTate.Rect, nPreTate.PreMojiList, False) 'この時適応レベルを直接計測しない場合、レベル１０下限で、２分した時MojiEdgeにかからないと切り出せないことが多い為
        'nPreTate.PreMojiListの切り分け
        If m_Setting.暫定_成立前文字分類 Then
            m_NovelAnalyze.Classified(nPreTate)
            m_NovelAnalyze.MeltOnceTategakiNew(nPreTate)
        Else
            m_NovelAnalyze.MeltOnceTategakiOld(nPreTate)
        End If

        nComp = m_NovelAnalyze.TransCompMoji(nPreTate, EstSize.Width)
        Dim nGroup As CGroup
        Dim nIndex As Integer
        For Each nGroup In m_GroupList
            If nGroup.GroupStatus = CGroup.eGroupStatus.Text Then
                If nGroup.CompTategaki.Contains(m_SelectObject) Then
                    nIndex = nGroup.CompTategaki.IndexOf(m_SelectObject)
                    nGroup.CompTategaki.Item(nIndex) = nComp
                    'ルビの再配置(本当は一番近いÅ各文字に添付）
                    Dim nOnce As COnceMoji
                    Dim nMoji As CCompMoji
                    Dim nMoji1 As CCompMoji
                    Dim yMid As Integer
                    ' A rubi is attached to each new character whose Top..Bottom range contains
                    ' the rubi's vertical midpoint, bounds included. Example: Top 100 and Height
                    ' 20 give a midpoint of 110, so a character spanning 95..130 receives it. Rubi
                    ' come from the selected line and the merged preceding entry.
                    For Each nMoji In nComp.MojiList
                        For Each nMoji1 In m_SelectObject.mojilist
                            For Each nOnce In nMoji1.RubiList
                                yMid = CInt(nOnce.Rect.Top + nOnce.Rect.Height / 2)
                                If nMoji.Rect.Top <= yMid And yMid <= nMoji.Rect.Bottom Then
                                    nMoji.RubiList.Add(nOnce)
                                End If
                            Next
                        Next
                        If bLeft Then
                            For Each nMoji1 In nLeft.MojiList
                                For Each nOnce In nMoji1.RubiList
                                    yMid = CInt(nOnce.Rect.Top + nOnce.Rect.Height / 2)
                                    If nMoji.Rect.Top <= yMid And yMid <= nMoji.Rect.Bottom Then
                                        nMoji.RubiList.Add(nOnce)
                                    End If
                                Next
                            Next
                        End If
                    Next
                    ' The absorbed neighbours are removed by reference after the rubi loop, which
                    ' still reads nLeft's characters.
                    If bLeft Then nGroup.CompTategaki.Remove(nLeft)
                    If bRight Then nGroup.CompTategaki.Remove(nRigth)
                    Exit For
                End If
            End If
        Next

        '通常のフラグ保存
        Dim SelLine As CCompTate = CType(m_SelectObject, CCompTate)
        nComp.IsHead = SelLine.IsHead
        nComp.IsFoot = SelLine.IsFoot
        nComp.IsAddCr = SelLine.IsAddCr
        nComp.IsPageHead = SelLine.IsPageHead
        nComp.IsPageFoot = SelLine.IsPageFoot
        nComp.IsDown = SelLine.IsDown
        nComp.IsVisible = SelLine.IsVisible
        nComp.IsPicture = SelLine.IsPicture
        SelLine = Nothing

        m_SelectObject = nComp
        SetEditing(True)
        SetButton(True)
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, CType(m_Option.プレビュー補間法, CMeTilSetting.e補間法))
        ViewSelectObject(m_SelectObject)
        picView.Invalidate()
        Me.pnlView.Focus()
    End Sub

    ''' <summary>
    ''' Sets the selected line's width to EstSize.Width, then rescans it as in the other line
    ''' handlers. The plain button keeps the centre, btnLineWitdhL keeps the right edge, and
    ''' btnLineWitdhR keeps the left edge.
    ''' </summary>
    Private Sub btnLineWitdh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineWitdh.Click, btnLineWitdhR.Click, btnLineWitdhL.Click
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        If m_SelectObject Is Nothing Then Exit Sub
        Dim nRow As DataGridViewRow = gridDir.SelectedRows.Item(0)
        Dim EstSize As Size

        ' EstSize is the analyser's current estimate, which btnRescan_Group_Click assigns during
        ' vertical-text rebuilding.
        EstSize = m_NovelAnalyze.EstSize
        Dim nRect As Rectangle = m_SelectObject.rect

        Select Case sender.name
            Case "btnLineWitdh"
                ' Example: X 100, Width 60 and EstSize.Width 40. Centring gives X 110 and width
                ' 40, with the offset rounded by CInt.
                nRect = New Rectangle(CInt(nRect.X + (nRect.Width - EstSize.Width) / 2), nRect.Y, EstSize.Width, nRect.Height)
            Case "btnLineWitdhL"
                ' With the same numbers, X becomes 120, so the right edge stays at 160.
                nRect = New Rectangle(nRect.Right - EstSize.Width, nRect.Y, EstSize.Width, nRect.Height)
            Case "btnLineWitdhR"
                nRect = New Rectangle(nRect.X, nRect.Y, EstSize.Width, nRect.Height)
        End Select

        Dim nPreTate As New CPreTate(nRect)
        ' The resized rectangle goes through the same scan and pre-line pipeline as the other line
        ' handlers.
        m_NovelAnalyze.ScanV(nPreTate.Rect, nPreTate.PreMojiList, False) 'この時適応レベルを直接計測しない場合、レベル１０下限で、２分した時MojiEdgeにかからないと切り出せないことが多い為
        'nPreTate.PreMojiListの切り分け
        If m_Setting.暫定_成立前文字分類 Then
            m_NovelAnalyze.Classified(nPreTate)
            m_NovelAnalyze.MeltOnceTategakiNew(nPreTate)
        Else
            m_NovelAnalyze.MeltOnceTategakiOld(nPreTate)
        End If

        ' Characters are built with the analyser's estimated width, not the line's own width.
        Dim nComp As CCompTate = m_NovelAnalyze.TransCompMoji(nPreTate, EstSize.Width)
        Dim nGroup As CGroup
        Dim nIndex As Integer
        ' The rebuilt line takes the old one's index in its text group, so reading order does not
        ' change.
        For Each nGroup In m_GroupList
            If nGroup.GroupStatus = CGroup.eGroupStatus.Text Then
                If nGroup.CompTategaki.Contains(m_SelectObject) Then
                    nIndex = nGroup.CompTategaki.IndexOf(m_SelectObject)
                    nGroup.CompTategaki.Item(nIndex) = nComp
                    Exit For
                End If
            End If
        Next

        '通常のフラグ保存
        Dim SelLine As CCompTate = CType(m_SelectObject, CCompTate)
        nComp.IsHead = SelLine.IsHead
        nComp.IsFoot = SelLine.IsFoot
        nComp.IsAddCr = SelLine.IsAddCr
        nComp.IsPageHead = SelLine.IsPageHead
        nComp.IsPageFoot = SelLine.IsPageFoot
        nComp.IsDown = SelLine.IsDown
        nComp.IsVisible = SelLine.IsVisible
        nComp.IsPicture = SelLine.IsPicture
        SelLine = Nothing

        ' The selection is switched only after the replacement search, which needs the old
        ' reference.
        m_SelectObject = nComp
        SetEditing(True)
        SetButton(True)
        SetButton(True)
        ' The preview and selection view are redrawn from the updated group list.
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, CType(m_Option.プレビュー補間法, CMeTilSetting.e補間法))
        ViewSelectObject(m_SelectObject)
        picView.Invalidate()
        Me.pnlView.Focus()
    End Sub
End Class
