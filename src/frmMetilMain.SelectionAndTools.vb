Imports System.Drawing.Drawing2D

Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form

#Region "変数"
    '----[定数]

    ''' <summary>
    ''' HitTest returns one of these. A point near a corner yields a corner handle (LT, RT, LB, RB)
    ''' before any edge, and an edge before Move.
    ''' </summary>
    Public Enum eSelectMode
        None        'エリアなし
        Move        'エリア移動
        Top         '上
        Bottom      '下
        Left        '左
        Right       '右
        LT          '左上ハンドル
        RT          '右上ハンドル
        LB          '左下ハンドル
        RB          '右下ハンドル
    End Enum

    '----[変数]

    '拡大率

    'Preview中のファイル
#End Region

#Region "コントロール"
#End Region

#Region "選択判定"
    '座標交差部判定
    Private Function HitTest(ByVal rect As Rectangle, ByRef mtx As Matrix, _
                            ByVal p As Point, Optional ByVal w As Integer = 4) As eSelectMode
        ' Corners of rect are mapped into view coordinates through mtx, so p must already be in
        ' view coordinates.
        Dim ar As Point() = {New Point(rect.Left, rect.Top), _
                            New Point(rect.Right, rect.Top), _
                            New Point(rect.Left, rect.Bottom), _
                            New Point(rect.Right, rect.Bottom)}
        mtx.TransformPoints(ar)

        ' Corners are tested first because a corner's box overlaps the ends of both neighbouring
        ' edge strips; testing edges first would never return a handle.
        If HitTest(ar(0), p, w) Then Return eSelectMode.LT
        If HitTest(ar(1), p, w) Then Return eSelectMode.RT
        If HitTest(ar(2), p, w) Then Return eSelectMode.LB
        If HitTest(ar(3), p, w) Then Return eSelectMode.RB
        ' Each edge strip spans its two transformed corners widened by w on every side. This
        ' relies on the first point lying above or left of the second.
        If HitTest(ar(0), ar(2), p, w) Then Return eSelectMode.Left
        If HitTest(ar(1), ar(3), p, w) Then Return eSelectMode.Right
        If HitTest(ar(0), ar(1), p, w) Then Return eSelectMode.Top
        If HitTest(ar(2), ar(3), p, w) Then Return eSelectMode.Bottom

        ' Reached only when p is not within w of a corner or edge, so this covers just the inner
        ' area.
        Dim rc As Rectangle = Rectangle.FromLTRB(ar(0).X, ar(0).Y, ar(3).X, ar(3).Y)
        Dim rp As New Rectangle(p.X, p.Y, 1, 1)
        If rc.IntersectsWith(rp) Then Return eSelectMode.Move

        Return eSelectMode.None
    End Function

    '座標交差部判定(２点)
    Private Function HitTest(ByVal srcPos As Point, ByVal descPos As Point, Optional ByVal w As Integer = 4) As Boolean
        ' Worked case: srcPos (10,10) and w 4 give left 6 and right 14. A 1x1 rect at p intersects
        ' when 6 <= p.X <= 13, since the right side is exclusive; the same holds for Y.
        Dim rc As Rectangle = Rectangle.FromLTRB(srcPos.X - w, srcPos.Y - w, srcPos.X + w, srcPos.Y + w)
        Dim rp As New Rectangle(descPos.X, descPos.Y, 1, 1)

        Return rc.IntersectsWith(rp)
    End Function
    '座標交差部判定(4点)
    Private Function HitTest(ByVal srcPos1 As Point, ByVal srcPos2 As Point, _
                            ByVal descPos As Point, Optional ByVal w As Integer = 4) As Boolean
        ' With the left edge at (10,10) to (10,50) and w 4, this hits for X in 6..13 and Y in
        ' 6..53.
        Dim rc As Rectangle = Rectangle.FromLTRB(srcPos1.X - w, srcPos1.Y - w, srcPos2.X + w, srcPos2.Y + w)
        Dim rp As New Rectangle(descPos.X, descPos.Y, 1, 1)

        Return rc.IntersectsWith(rp)
    End Function
#End Region

#Region "拡大率変更"
    Private Sub mnuViewZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewZoomFit.Click, _
        mnuViewZoom300.Click, mnuViewZoom200.Click, mnuViewZoom150.Click, mnuViewZoom100.Click, mnuViewZoom75.Click, _
        mnuViewZoom50.Click, mnuViewZoom25.Click

        ' All items are cleared and the sender is checked, so the menu acts as a single-choice
        ' group. The late-bound sender.Checked and sender.text need sender to be one of the listed
        ' menu items.
        mnuViewZoomFit.Checked = False
        mnuViewZoom300.Checked = False
        mnuViewZoom200.Checked = False
        mnuViewZoom150.Checked = False
        mnuViewZoom100.Checked = False
        mnuViewZoom75.Checked = False
        mnuViewZoom50.Checked = False
        mnuViewZoom25.Checked = False
        sender.Checked = True

        ' The choice is made from the item's caption. The fit item falls into Case Else because
        ' its caption matches none of the percentages.
        Select Case sender.text
            Case "300%"
                bFit = False
                ViewZoom = 3
            Case "200%"
                bFit = False
                ViewZoom = 2
            Case "150%"
                bFit = False
                ViewZoom = 1.5
            Case "100%"
                bFit = False
                ViewZoom = 1
            Case "75%"
                bFit = False
                ViewZoom = 0.75!
            Case "50%"
                bFit = False
                ViewZoom = 0.5!
            Case "25%"
                bFit = False
                ViewZoom = 0.25!
            Case Else
                bFit = True
                ViewZoom = 1
        End Select

        ' The preview is rebuilt from the held images at the new zoom before the picture box
        ' repaints.
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
        picView.Invalidate()
    End Sub

    ''' <summary>
    ''' In fit mode the preview is as large as the panel, so a new panel size draws it again. A
    ''' minimised window leaves the panel no area to draw in.
    ''' </summary>
    Private Sub pnlView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlView.Resize
        If Not bFit Or pnlView.ClientSize.Width = 0 Or pnlView.ClientSize.Height = 0 Then Exit Sub
        SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
        picView.Invalidate()
    End Sub
#End Region

#Region "そのた"
    ''' <summary>
    ''' Scores how well the set BW pixels of temp appear at the same offsets in target. Each set
    ''' pixel in temp adds 1 if target matches there and subtracts 1 if not, so the result lies
    ''' between -1 and 1. Example: 3 set pixels with 2 matches gives (2-1)/3 = 0.333. Both
    ''' rectangles must lie inside the analysed image, because BW is indexed x + y*Width with no
    ''' bounds check.
    ''' </summary>
    Public Function Matting(ByVal target As Rectangle, ByVal temp As Rectangle) As Single
        Dim tc As Integer = 0
        Dim mc As Integer = 0
        For y As Integer = 0 To temp.Height - 1
            For x As Integer = 0 To temp.Width - 1
                Dim b_f As Boolean = m_NovelAnalyze.BW(x + temp.X + (y + temp.Y) * m_NovelAnalyze.Width)
                Dim b_t As Boolean = False
                ' Offsets past target's size count as unset, so a smaller target lowers the score.
                If x < target.Width AndAlso y < target.Height Then
                    b_t = m_NovelAnalyze.BW(x + target.X + (y + target.Y) * m_NovelAnalyze.Width)
                End If

                If b_f = True Then
                    If b_f = b_t Then
                        mc += 1
                    Else
                        mc -= 1
                    End If
                    tc += 1
                End If
            Next
        Next
        ' A temp with no set pixels scores 1, since mc only changes for set pixels.
        If tc = 0 Then
            If mc = 0 Then
                Return 1
            Else
                Return 0
            End If
        Else
            Return (mc / tc)
        End If
    End Function
#End Region

#Region "メニューイベント"
    '選択中アイテムの再検索
    Private Sub mnuFileRescan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileRescan.Click, btnFileRescan.Click
        ' An empty label means no source is loaded.
        If labInput.Text = "" Then Exit Sub
        ' Only a folder source can trigger an automatic re-layout after rescanning; an archive is
        ' just reloaded.
        If m_ArcMode = Arc.eArcMode.File Then
            If SetInputFolder(labInput.Text, False) = True Then
                If (m_Option.読み込み即再配置 And Not bStop) Then
                    SetConvExec(-1, -1, ProgressBar1)
                End If
            End If
        Else
            SetInputArc(labInput.Text, False)
        End If
    End Sub

    'ヒストグラム調整画面の表示
    Private Sub mnuToolHist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolHist.Click, _
        btnHist.Click
        Dim sHist As CLevel
        Dim fHist As frmHist

        If (bLoading = True) Or (bBusy = True) Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        Dim row As DataGridViewRow = gridDir.SelectedRows(0)
        With row
            ' The tone dialog opens only if the selected row's image loads. The path, column 1 and
            ' size cells identify the image.
            If LoadImage(labInput.Text, .Cells(CELL_PATH).Value, .Cells(CELL_FILE).Value, .Cells(CELL_SIZE).Value, _
                        m_ArcMode, m_Option.プレビュー補間法) = True Then

                'ヒストグラムの表示/終了(OKならヒストグラム情報を更新)
                sHist = Text2Level(.Cells(CELL_LEVEL).Value)
                fHist = New frmHist
                ' The row is changed and marked as edited only when the dialog returns True.
                If fHist.ShowDlg(Me, m_SrcImage, sHist) = True Then
                    .Cells(CELL_LEVEL).Value = Level2Text(sHist)   'ヒストグラムをキャプション化して保持
                    'Undo用にプレビュー画像を記憶
                    SetEditing(True)
                    SetCellColor(row)   'セルの色を変更
                End If
                ' A new tone dialog is created and disposed on every call.
                fHist.Dispose()

                '再描画
                SetSelectedRowChange(True, False, 0, 127, 255, True)
            End If
        End With
    End Sub

    '再配置情報一覧の表示
    Private Sub mnuToolTestView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolTestView.Click, _
        btnTooTestView.Click
        If (bLoading = True) Or (bBusy = True) Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        With gridDir.SelectedRows(0)
            ' Unlike the tone dialog, this one is created once and reused on later calls.
            If fTestView Is Nothing Then
                fTestView = New frmTestView
            End If
            ' Column 9 holds a size as text, parsed for the dialog.
            fTestView.ShowDlg(Me, m_NovelAnalyze, m_GroupList, Text2Size(.Cells(CELL_MOJI).Value))
            ' The preview is redrawn after the dialog closes.
            SetSelectedRowChange(True, False, 0, 127, 255, True)
        End With
    End Sub


#End Region

End Class
