Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form

#Region "変数定数"

#End Region

    Private Sub btnLineDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineDelete.Click
        If (Me.bLoading = True) Or (Me.bBusy = True) Then
            Exit Sub
        End If

        If Me.gridDir.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        If Me.m_SelectObject Is Nothing Then
            Exit Sub
        End If

        ' Only groups whose status is Text are searched; if the selected line is not found in one
        ' of them the handler does nothing.
        For Each mGrp As CGroup In Me.m_GroupList
            If mGrp.GroupStatus = CGroup.eGroupStatus.Text Then
                If mGrp.CompTategaki.Contains(Me.m_SelectObject) = True Then
                    ' DefaultButton2 makes No the default, so pressing Enter cancels the deletion.
                    If MsgBox("選択した行を削除します。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                        Exit Sub
                    End If

                    ' The line and its characters leave the group list entirely; the selection
                    ' panel is then cleared because the removed line can no longer be shown.
                    mGrp.CompTategaki.Remove(Me.m_SelectObject)
                    Me.SetSelectedRowChange(True, False, 0, 127, 255, True)
                    Me.ViewSelectObject(Nothing)
                    Me.SetEditing(True)
                    Me.SetButton(True)

                    Exit Sub
                End If
            End If
        Next
    End Sub

    Private Sub btnLineRubiDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineRubiDelete.Click
        If (Me.bLoading = True) Or (Me.bBusy = True) Then
            Exit Sub
        End If

        If Me.gridDir.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        If Me.m_SelectObject Is Nothing Then
            Exit Sub
        End If

        For Each mGrp As CGroup In Me.m_GroupList
            If mGrp.GroupStatus = CGroup.eGroupStatus.Text Then
                If mGrp.CompTategaki.Contains(Me.m_SelectObject) = True Then
                    If MsgBox("選択した行のルビを削除します。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                        Exit Sub
                    End If

                    ' The line itself stays in place; only each character's ruby list is emptied,
                    ' then the preview is redrawn and the same line is shown again.
                    Dim Index As Integer = mGrp.CompTategaki.IndexOf(Me.m_SelectObject)
                    For Each mMoji As CCompMoji In mGrp.CompTategaki.Item(Index).Mojilist
                        mMoji.RubiList.Clear()
                    Next
                    SetPreview(Me.m_SrcImage, Me.m_RoleImage, Me.m_BWImage, Me.m_GroupList, Me.m_Option.プレビュー補間法)
                    Me.ViewSelectObject(Me.m_SelectObject)
                    Me.SetEditing(True)
                    Me.SetButton(True)

                    Exit Sub
                End If
            End If
        Next
    End Sub

    Private Sub btnLineRubi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineRubi.Click
        If (Me.bLoading = True) Or (Me.bBusy = True) Then
            Exit Sub
        End If

        If Me.gridDir.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        If Me.m_SelectObject Is Nothing Then
            Exit Sub
        End If

        Dim dgr As DataGridViewRow = Me.gridDir.SelectedRows(0)

        ' sz.Width becomes the width kept for the body text; everything to its right in the line
        ' rectangle is treated as the ruby column.
        Dim sz As Size = Me.Text2Size(dgr.Cells(CELL_MOJI).Value)

        ' RubiWidth is the width left over for ruby, so rctBody gets width
        ' sz.Width and rctRubi covers the rightmost RubiWidth pixels; for a line at x=100 with
        ' width 60 and sz.Width 40, the body is x 100 to 140 and the ruby strip is x 140 to 160.
        Dim RubiWidth As Integer = Me.m_SelectObject.rect.width - sz.Width
        Dim rctBody As Rectangle = New Rectangle(Me.m_SelectObject.rect.x, Me.m_SelectObject.rect.y, _
                                                    Me.m_SelectObject.rect.width - RubiWidth, Me.m_SelectObject.rect.height)

        Dim rctRubi As Rectangle = New Rectangle(Me.m_SelectObject.rect.right - RubiWidth, Me.m_SelectObject.rect.y, RubiWidth, Me.m_SelectObject.rect.height)

        ' Body characters are taken as squares whose side equals the body width; this value is
        ' passed to TransCompMoji as the character size.
        sz = New Size(rctBody.Width, rctBody.Width)

        Dim preBody As New CPreTate(rctBody)
        Dim preRubi As New CPreTate(rctRubi)

        ' Both strips are scanned separately so that ruby glyphs never merge with body glyphs; the
        ' setting then decides whether the strips are classified before melting or use the older
        ' melting path.
        m_NovelAnalyze.ScanV(preBody.Rect, preBody.PreMojiList, False)
        m_NovelAnalyze.ScanV(preRubi.Rect, preRubi.PreMojiList, False)

        If Me.m_Setting.暫定_成立前文字分類 <> CMeTilSetting.eBool.なし Then
            m_NovelAnalyze.Classified(preBody)
            m_NovelAnalyze.Classified(preRubi)

            m_NovelAnalyze.MeltOnceTategakiNew(preBody)
            m_NovelAnalyze.MeltOnceTategakiNew(preRubi)
        Else
            m_NovelAnalyze.MeltOnceTategakiOld(preBody)
            m_NovelAnalyze.MeltOnceTategakiOld(preRubi)
        End If

        Dim nTate As CCompTate = m_NovelAnalyze.TransCompMoji(preBody, sz.Width)

        For Each com As CCompMoji In nTate.MojiList
            With com
                For Each RubiCom As COnceMoji In preRubi.OnceMojiList
                    If RubiCom.IsNull = False Then
                        ' A ruby glyph is attached to each body character whose vertical span
                        ' contains the glyph's midpoint, with both ends inclusive; a glyph at Top
                        ' 50 and Height 15 has midpoint 57.5, which converts to 58, and a midpoint
                        ' exactly on a shared boundary attaches to both neighbouring characters.
                        Dim RubiMid As Integer = RubiCom.Rect.Top + (RubiCom.Rect.Height / 2.0)
                        If .Rect.Top <= RubiMid And RubiMid <= .Rect.Bottom Then
                            .RubiList.Add(RubiCom)
                        End If
                    End If
                Next
            End With
        Next

        For Each mGrp As CGroup In Me.m_GroupList
            If mGrp.GroupStatus = CGroup.eGroupStatus.Text Then
                If mGrp.CompTategaki.Contains(Me.m_SelectObject) = True Then
                    Dim idx As Integer = mGrp.CompTategaki.IndexOf(Me.m_SelectObject)

                    ' The rebuilt line replaces the old one at the same index, which keeps the
                    ' reading order of lines within the group.
                    mGrp.CompTategaki.Item(idx) = nTate
                    Exit For
                End If
            End If
        Next

        ' DirectCast requires the selection to be a CCompTate; the layout flags are copied over
        ' because TransCompMoji builds a new line without the old line's settings.
        With DirectCast(Me.m_SelectObject, CCompTate)
            nTate.IsHead = .IsHead
            nTate.IsFoot = .IsFoot
            nTate.IsAddCr = .IsAddCr
            nTate.IsPageHead = .IsPageHead
            nTate.IsPageFoot = .IsPageFoot
            nTate.IsDown = .IsDown
            nTate.IsVisible = .IsVisible
            nTate.IsPicture = .IsPicture
        End With

        ' The selection must move to the new object, otherwise later edits would act on the line
        ' that was just replaced.
        Me.m_SelectObject = nTate

        Me.SetEditing(True)
        Me.SetButton(True)

        Call SetPreview(Me.m_SrcImage, Me.m_RoleImage, Me.m_BWImage, Me.m_GroupList, Me.m_Option.プレビュー補間法)
        Call ViewSelectObject(Me.m_SelectObject)

        Me.picView.Invalidate()
        Me.pnlView.Focus()
    End Sub

    Private Sub PicView_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picView.MouseWheel, pnlView.MouseWheel
        ' Rotation by wheel works only in fit mode, while the pointer is over the view, on the
        ' page-edit tab and with Shift held; a zero Delta matches neither case and changes
        ' nothing.
        If (Me.bFit = False) Or (Me.bHover = False) Then
            Exit Sub
        End If

        If Me.tabEditMode.SelectedTab.Text <> "ページ編集" Then
            Exit Sub
        End If

        If (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Shift) <> System.Windows.Forms.Keys.Shift Then
            Exit Sub
        End If

        Select Case e.Delta
            Case Is > 0
                Me.SetNumericValue(Me.numPageAngle, Me.numPageAngle.Value + Me.numPageAngle.Increment)
            Case Is < 0
                Me.SetNumericValue(Me.numPageAngle, Me.numPageAngle.Value - Me.numPageAngle.Increment)
        End Select
    End Sub

    Private Sub picView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picView.MouseDown
        If (Me.bLoading = True) Or (Me.bBusy = True) Then
            Exit Sub
        End If

        If Me.m_GroupList Is Nothing Then
            Exit Sub
        End If

        ' A press only matters when something is already selected; with nothing selected, MouseUp
        ' performs the new selection instead.
        If Me.m_SelectObject Is Nothing Then
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim Points(0) As Point
            Points(0) = New Point(e.X, e.Y)
            ' Converts the press point to image coordinates so that later drag deltas are measured
            ' in image pixels, not screen pixels.
            Me.m_RevMtx.TransformPoints(Points)

            Dim rect As New Rectangle(Points(0).X, Points(0).Y, 1, 1)

            Me.oldX = Points(0).X
            Me.oldY = Points(0).Y

            ' The type is matched by its full name string, so only CGroup selections can be moved
            ' or resized; renaming the class or namespace would silently turn this off.
            If Me.m_SelectObject.GetType.ToString = "MeTilTran.CGroup" Then
                ' HitTest gets the screen point together with m_Mtx, so the tolerance of 4 is
                ' applied in view coordinates rather than image pixels.
                Me.m_SelectMode = Me.HitTest(Me.m_SelectObject.rect, Me.m_Mtx, New Point(e.X, e.Y), 4)
            Else
                Me.m_SelectMode = eSelectMode.None
            End If

            ' A press away from the group's edges or body drops the selection here, so the
            ' following MouseUp picks whatever lies under the pointer; clicking another object
            ' therefore selects it with one click.
            If Me.m_SelectMode = eSelectMode.None Then
                Me.m_SelectObject = Nothing

                Me.ViewSelectObject(Nothing)

                Call SetPreview(Me.m_SrcImage, Me.m_RoleImage, Me.m_BWImage, Me.m_GroupList, Me.m_Option.プレビュー補間法)

                Me.picView.Invalidate()
            End If
        End If
    End Sub

    Private Sub picView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picView.MouseMove
        If (Me.bLoading = True) Or (Me.bBusy = True) Then
            Exit Sub
        End If

        If Me.m_GroupList Is Nothing Then
            Exit Sub
        End If

        Dim Points(0) As Point
        Points(0) = New Point(e.X, e.Y)
        Me.m_RevMtx.TransformPoints(Points)

        ' The readout shows zero-padded image coordinates such as X=0042,Y=1200 and is blank when
        ' the pointer is off the page.
        If (Points(0).X < 0) Or (Points(0).Y < 0) Or (Points(0).X > Me.m_Size.Width) Or (Points(0).Y > Me.m_Size.Height) Then
            Me.ToolStripStatusLabel1.Text = ""
        Else
            Me.ToolStripStatusLabel1.Text = "X=" & Points(0).X.ToString("0000") & ",Y=" & Points(0).Y.ToString("0000")
        End If

        If Me.m_SelectObject Is Nothing Then
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim rct As Rectangle = Me.m_SelectObject.rect

            Select Case m_SelectMode
                Case eSelectMode.Move
                    ' Each mode moves only the edges it names: in Left mode with X=100 and
                    ' Width=50, moving from x 100 to 110 gives X=110 and Width=40, leaving the
                    ' right edge at 150.
                    rct.Offset(Points(0).X - Me.oldX, Points(0).Y - Me.oldY)
                Case eSelectMode.Left
                    rct.X += Points(0).X - Me.oldX
                    rct.Width -= Points(0).X - Me.oldX
                Case eSelectMode.Top
                    rct.Y += Points(0).Y - Me.oldY
                    rct.Height -= Points(0).Y - Me.oldY
                Case eSelectMode.Right
                    rct.Width += Points(0).X - Me.oldX
                Case eSelectMode.Bottom
                    rct.Height += Points(0).Y - Me.oldY
                Case eSelectMode.LT
                    rct.X += Points(0).X - Me.oldX
                    rct.Width -= Points(0).X - Me.oldX
                    rct.Y += Points(0).Y - Me.oldY
                    rct.Height -= Points(0).Y - Me.oldY
                Case eSelectMode.RT
                    rct.Width += Points(0).X - Me.oldX
                    rct.Y += Points(0).Y - Me.oldY
                    rct.Height -= Points(0).Y - Me.oldY
                Case eSelectMode.LB
                    rct.X += Points(0).X - Me.oldX
                    rct.Width -= Points(0).X - Me.oldX
                    rct.Height += Points(0).Y - Me.oldY
                Case eSelectMode.RB
                    rct.Width += Points(0).X - Me.oldX
                    rct.Height += Points(0).Y - Me.oldY
            End Select

            ' The minimum size is enforced by growing width or height, which moves the right or
            ' bottom edge; a Left drag that leaves Width 5 at X=145 becomes Width 10 and pushes
            ' the right edge from 150 to 155.
            If rct.Width < 10 Then
                rct.Width = 10
            End If

            If rct.Height < 10 Then
                rct.Height = 10
            End If

            Dim Left As Integer = rct.Left
            Dim Top As Integer = rct.Top
            Dim Bottom As Integer = rct.Bottom
            Dim Right As Integer = rct.Right

            ' A step that would cross any page edge is discarded whole, and oldX and oldY are not
            ' advanced, so the next move is measured from the last accepted point; the right and
            ' bottom edges must stay strictly less than the image size.
            If Left < 0 Then
                Exit Sub
            End If

            If Top < 0 Then
                Exit Sub
            End If

            If Right >= Me.m_Size.Width Then
                Exit Sub
            End If

            If Bottom >= Me.m_Size.Height Then
                Exit Sub
            End If

            Me.m_SelectObject.rect = Rectangle.FromLTRB(Left, Top, Right, Bottom)

            Me.oldX = Points(0).X
            Me.oldY = Points(0).Y

            Me.SetEditing(True)
            Me.SetButton(True)

            ' The preview is rebuilt and redrawn synchronously on every accepted drag step, so the
            ' drawn frame follows the pointer.
            Call SetPreview(Me.m_SrcImage, Me.m_RoleImage, Me.m_BWImage, Me.m_GroupList, Me.m_Option.プレビュー補間法)

            Me.picView.Refresh()
        Else
            Dim r As New Rectangle(Points(0).X, Points(0).Y, 1, 1)

            ' With no button down, the cursor only indicates the drag mode a press would choose
            ' for a selected group; other selections leave the cursor unchanged.
            If Me.m_SelectObject.GetType.ToString = "MeTilTran.CGroup" Then

                Select Case HitTest(Me.m_SelectObject.rect, Me.m_Mtx, New Point(e.X, e.Y), 4)
                    Case eSelectMode.Left, eSelectMode.Right
                        Me.picView.Cursor = Cursors.VSplit
                    Case eSelectMode.Top, eSelectMode.Bottom
                        Me.picView.Cursor = Cursors.HSplit
                    Case eSelectMode.RT, eSelectMode.LB
                        Me.picView.Cursor = Cursors.SizeNESW
                    Case eSelectMode.LT, eSelectMode.RB
                        Me.picView.Cursor = Cursors.SizeNWSE
                    Case eSelectMode.Move
                        Me.picView.Cursor = Cursors.SizeAll
                    Case Else
                        Me.picView.Cursor = Cursors.Default
                End Select
            End If
        End If
    End Sub

    Private Sub PicView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picView.MouseUp
        If (Me.bLoading = True) Or (Me.bBusy = True) Then
            Exit Sub
        End If

        If Me.m_GroupList Is Nothing Then
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.m_SelectObject Is Nothing Then
                Dim flg As Boolean = False

                Dim Points(0) As Point
                Points(0) = New Point(e.X, e.Y)
                Me.m_RevMtx.TransformPoints(Points)

                ' Selection tests a one-pixel rectangle at the release point, in image
                ' coordinates, against each candidate's rectangle.
                Dim r As New Rectangle(Points(0).X, Points(0).Y, 1, 1)

                Select Case Me.tabEditMode.SelectedTab.Text
                    Case "ページ編集"
                    ' The first group in list order whose rectangle contains the point wins.
                    Case "グループ編集"
                        Me.m_SelectObject = Nothing

                        For Each grp As CGroup In Me.m_GroupList
                            With grp
                                If .Rect.IntersectsWith(r) = True Then
                                    Me.m_SelectObject = grp
                                    flg = True
                                    Exit For
                                End If
                            End With
                        Next
                    Case "行編集"
                        Me.m_SelectObject = Nothing

                        For Each grp As CGroup In Me.m_GroupList
                            With grp
                                For Each tate As CCompTate In .CompTategaki
                                    With tate
                                        If .Rect.IntersectsWith(r) = True Then
                                            Me.m_SelectObject = tate
                                            flg = True
                                            ' Exit For leaves only the innermost loop, so scanning
                                            ' continues through the remaining groups and a match
                                            ' in a later group replaces an earlier one.
                                            Exit For
                                        End If
                                    End With
                                Next
                            End With
                        Next
                    Case "文字編集"
                        Me.m_SelectObject = Nothing

                        For Each grp As CGroup In Me.m_GroupList
                            With grp
                                For Each tate As CCompTate In .CompTategaki
                                    With tate
                                        For Each com As CCompMoji In .MojiList
                                            With com
                                                If .Rect.IntersectsWith(r) = True Then
                                                    Me.m_SelectObject = com
                                                    flg = True
                                                    Exit For
                                                End If
                                            End With
                                        Next
                                    End With
                                Next
                            End With
                        Next

                        ' After a character is picked, every other character gets a Correl score
                        ' and the picked one gets 1.0.
                        If Me.m_SelectObject Is Nothing = False Then
                            Me.m_SelectObject.correl = 1.0

                            Dim PrectWide As Rectangle = Me.m_NovelAnalyze.GetMinRect(Me.m_SelectObject.rect)

                            For Each grp As CGroup In Me.m_GroupList
                                With grp
                                    For Each tate As CCompTate In .CompTategaki
                                        With tate
                                            For Each com As CCompMoji In .MojiList
                                                If com Is Me.m_SelectObject = False Then
                                                    Dim rect As Rectangle = Me.m_NovelAnalyze.GetMinRect(com.Rect)

                                                    ' Matting is applied in both argument orders and
                                                    ' averaged, so the score does not depend on which
                                                    ' rectangle is passed first; both rectangles are
                                                    ' first reduced with GetMinRect.
                                                    com.Correl = (Me.Matting(rect, PrectWide) + Me.Matting(PrectWide, rect)) / 2

                                                End If
                                            Next
                                        End With
                                    Next
                                End With
                            Next


                        End If
                End Select

                If flg = True Then
                    Me.ViewSelectObject(Me.m_SelectObject)

                    Call SetPreview(Me.m_SrcImage, Me.m_RoleImage, Me.m_BWImage, Me.m_GroupList, Me.m_Option.プレビュー補間法)

                    Me.picView.Invalidate()
                Else
                    Me.m_SelectMode = eSelectMode.None
                    Me.m_SelectObject = Nothing

                    Me.ViewSelectObject(Nothing)

                    Call SetPreview(Me.m_SrcImage, Me.m_RoleImage, Me.m_BWImage, Me.m_GroupList, Me.m_Option.プレビュー補間法)

                    Me.picView.Invalidate()
                End If
            Else
                ' Reached when a selection survived MouseDown, which means a move or resize of a
                ' group has just finished; in group editing the group is then rescanned so its
                ' contents match its new rectangle.
                Me.m_SelectMode = eSelectMode.None

                Select Case Me.tabEditMode.SelectedTab.Text
                    Case "グループ編集"
                        btnRescan_Group_Click(Nothing, Nothing)
                    Case Else
                        'なにもしない
                End Select
            End If
        End If
    End Sub

End Class
