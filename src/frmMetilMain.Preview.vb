Option Explicit On
Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form
#Region "プレビュー"

    ''' <summary>
    '''プレビューのセット
    ''' </summary>
    ''' <param name="img">変換後画像</param>
    ''' <param name="Role">ロール画像</param>
    ''' <param name="BW">ロール画像2値化</param>
    ''' <param name="GroupList">グループリスト</param>
    ''' <remarks></remarks>
    Private Sub SetPreview(ByRef img As Bitmap, _
                            ByRef Role As Bitmap, _
                            ByRef BW As Bitmap, _
                            ByRef GroupList As ArrayList, _
                            ByVal r補間法 As CMeTilSetting.e補間法)

        If img Is Nothing Then Exit Sub
        Dim fnt As Font
        Dim sf As StringFormat
        Dim sfRot As StringFormat
        Dim g As Graphics
        Dim w As Integer, h As Integer

        Dim bmpView As Bitmap '表示用Bitmap
        Dim zoomH As Single
        Dim t As Single, l As Single '平行移動用マージン
        ' With bFit the bitmap takes the panel's client size and scrolling is turned off, so the
        ' whole page is shrunk or stretched to fit. Otherwise the bitmap is (img size + 12)
        ' times ViewZoom and the panel scrolls. In both cases the drawing scale is worked out
        ' below from m_Size, not from img. The view bitmap is 32-bit: Mono's libgdiplus shows no
        ' 24-bit bitmap on screen.
        If bFit = True Then
            bmpView = New Bitmap(pnlView.ClientRectangle.Width, pnlView.ClientRectangle.Height, Imaging.PixelFormat.Format32bppRgb)
            picView.Size = New Size(pnlView.ClientRectangle.Width, pnlView.ClientRectangle.Height)
            pnlView.AutoScroll = False
        Else
            bmpView = New Bitmap(CInt((img.Width + 12) * ViewZoom), CInt((img.Height + 12) * ViewZoom), Imaging.PixelFormat.Format32bppRgb)
            picView.Size = New Size(CInt((img.Width + 12) * ViewZoom), CInt((img.Height + 12) * ViewZoom))
            pnlView.AutoScroll = True
        End If
        ' This Graphics belongs to this method only. It is disposed near the end, after its
        ' settings and original transform are put back.
        g = Graphics.FromImage(bmpView)
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

        ' The page-to-view matrix is rebuilt on every call and kept in a field, so the previous
        ' one is disposed first. Scale(1, 1) leaves it as the identity before the translate and
        ' scale are appended.
        If m_Mtx IsNot Nothing Then m_Mtx.Dispose()
        m_Mtx = New Drawing2D.Matrix
        m_Mtx.Scale(1, 1)

        w = 0
        h = 0

        ' All later drawing (image, outlines, grid) uses page coordinates of size m_Size. The
        ' transform alone maps them onto the bitmap.
        w = m_Size.Width
        h = m_Size.Height
        '倍率計算
        m_Zoom = (bmpView.Width - 12) / w '倍率X
        zoomH = (bmpView.Height - 12) / h '倍率Y
        If zoomH < m_Zoom Then m_Zoom = zoomH '倍率の小さかった方を採用

        '真ん中に配置
        t = ((bmpView.Width - 12) - w * m_Zoom) / 2 / m_Zoom + 6
        l = ((bmpView.Height - 12) - h * m_Zoom) / 2 / m_Zoom + 6
        '                               有効エリア           原寸        拡大率      マージン
        m_Mtx.Translate(t, l, Drawing.Drawing2D.MatrixOrder.Append)
        '拡大は最後に
        m_Mtx.Scale(m_Zoom, m_Zoom, Drawing.Drawing2D.MatrixOrder.Append)

        ' sfRot only turns off wrapping and is used for labels laid out horizontally. sf lays text
        ' out vertically and is used for labels drawn to the right of a frame.
        sfRot = New StringFormat(StringFormatFlags.NoWrap)
        sf = New StringFormat(StringFormatFlags.DirectionVertical)
        ' The font is 9 / m_Zoom points so that, once the transform scales it up by m_Zoom, labels
        ' look about the same size at any zoom.
        fnt = New Font(picView.Font.FontFamily, 9 / m_Zoom, FontStyle.Bold, GraphicsUnit.Point, picView.Font.GdiCharSet, True)

        Dim szN As SizeF
        ' szN is the size of one square glyph in this scaled font. It sizes the group-number badge
        ' and lifts labels above a frame by one glyph height.
        szN = g.MeasureString("■", fnt, New SizeF(bmpView.Width, bmpView.Height))


        Dim mtxcopy As Drawing2D.Matrix
        ' The original transform is saved here and put back before the Graphics is disposed.
        mtxcopy = g.Transform '保存

        g.ResetTransform()
        g.Transform = m_Mtx
        If m_RevMtx IsNot Nothing Then m_RevMtx.Dispose()
        ' m_RevMtx is the inverse of m_Mtx, so it maps pixel positions on the bitmap back to page
        ' coordinates. It is rebuilt together with m_Mtx so the two always match.
        m_RevMtx = m_Mtx.Clone
        m_RevMtx.Invert()
        ' The mode chosen by r補間法 controls how the page image is resampled when DrawImage scales
        ' it.
        g.InterpolationMode = CMeTilSetting.GetInterpolationMode(r補間法)

        g.Clear(picView.BackColor)


        ' Without Role, only img is drawn: no outlines, markers or selection. The grid below can
        ' still appear.
        If Role Is Nothing Then
            g.DrawImage(img, 0, 0, m_Size.Width, m_Size.Height)
        Else
            ' chkBW switches between the binarized BW bitmap and Role. Either one is stretched to
            ' m_Size.
            If chkBW.Checked Then
                g.DrawImage(BW, 0, 0, m_Size.Width, m_Size.Height)
            Else
                g.DrawImage(Role, 0, 0, m_Size.Width, m_Size.Height)
            End If
            '囲み枠
            If GroupList IsNot Nothing Then
                Dim n As Integer
                ' n counts only the groups that actually get a number badge. Numbers therefore run
                ' 1, 2, 3… over text and picture groups in list order.
                n = 1

                Dim gp As CGroup
                For Each gp In GroupList
                    With gp
                        ' Tabs are identified by their caption text throughout this method.
                        ' Changing a tab's Text changes what is drawn. In group editing, IsDangumi
                        ' groups get a pink triangle above the top-right corner.
                        If tabEditMode.SelectedTab.Text = "グループ編集" AndAlso .IsDangumi Then
                            Dim ptl() As PointF
                            ReDim ptl(2)
                            ptl(0) = New PointF(.Rect.Right - 20, .Rect.Top - 20)
                            ptl(1) = New PointF(.Rect.Right - 10, .Rect.Top - 10)
                            ptl(2) = New PointF(.Rect.Right, .Rect.Top - 20)

                            g.FillPolygon(System.Drawing.Brushes.DeepPink, ptl)

                        End If

                        ' In tabs other than page, group and line editing, the line outlines are
                        ' skipped by jumping to NextGroup. The group frames and the per-line work
                        ' further down still run.
                        If tabEditMode.SelectedTab.Text <> "ページ編集" Then
                            If tabEditMode.SelectedTab.Text <> "グループ編集" Then
                                If tabEditMode.SelectedTab.Text <> "行編集" Then
                                    GoTo NextGroup
                                End If
                            End If
                        End If

                        ' Line outlines: blue for visible text lines, pink for picture lines,
                        ' orange for empty lines.
                        If .GroupStatus = CGroup.eGroupStatus.Text Or .GroupStatus = CGroup.eGroupStatus.Picture Then
                            '行
                            Dim cp As CCompTate
                            For Each cp In .CompTategaki
                                With cp
                                    If .IsVisible Then
                                        If Not .IsPicture Then
                                            g.DrawRectangle(Pens.Blue, .Rect)
                                        Else
                                            'ピクチャー
                                            g.DrawRectangle(Pens.DeepPink, .Rect)
                                        End If
                                    Else
                                        '空白の行
                                        g.DrawRectangle(Pens.Orange, .Rect)
                                    End If
                                End With
                            Next
                            'ルビ
                            If tabEditMode.SelectedTab.Text = "グループ編集" Then
                                ' Vertical ruby lines are outlined only in group editing, and only
                                ' when they are both visible and ruby. Non-short-circuit And is
                                ' harmless here because both are plain property reads.
                                Dim ct As CPreTate
                                For Each ct In .PreTategaki
                                    With ct
                                        If .IsVisible And .IsRubi Then
                                            g.DrawRectangle(Pens.Green, .Rect)
                                        End If
                                    End With
                                Next
                            End If
                            ' Horizontal pre-lines are drawn in all three tabs: green for ruby,
                            ' blue for body text.
                            Dim cy As CPreYoko
                            For Each cy In .PreYokogaki
                                With cy
                                    If .IsRubi Then
                                        g.DrawRectangle(Pens.Green, .Rect)

                                    Else
                                        '本文
                                        g.DrawRectangle(Pens.Blue, .Rect)
                                    End If
                                End With
                            Next
                        End If
' Both the skipped and the drawn groups continue from here, so group frames do not depend on the
' jump above.
NextGroup:

                        ' Group frames and status labels appear only in page editing and group
                        ' editing.
                        If tabEditMode.SelectedTab.Text = "ページ編集" OrElse tabEditMode.SelectedTab.Text = "グループ編集" Then
                            'ノンブル
                            If mnuViewGroupNo.Checked AndAlso tabEditMode.SelectedTab.Text = "グループ編集" _
                                AndAlso (.GroupStatus = CGroup.eGroupStatus.Text Or .GroupStatus = CGroup.eGroupStatus.Picture) Then

                                ' The number badge is half a glyph wide. Vertical groups put it at
                                ' the inside top-right corner and horizontal groups at the
                                ' top-left.
                                If .bYokogaki = False Then
                                    g.FillRectangle(Brushes.Red, New Rectangle(CInt(.Rect.Right - szN.Width / 2), .Rect.Top, CInt(szN.Width / 2), CInt(szN.Height)))
                                    g.DrawString(n.ToString, fnt, Brushes.White, .Rect.Right - szN.Width / 2, .Rect.Y)
                                Else
                                    g.FillRectangle(Brushes.Red, New Rectangle(.Rect.Location, New Size(CInt(szN.Width / 2), CInt(szN.Height))))
                                    g.DrawString(n.ToString, fnt, Brushes.White, .Rect.X, .Rect.Y)
                                End If
                                n += 1
                            End If

                            ' Horizontal text and page-number groups are labelled one glyph height
                            ' above the top-left. Vertical text, picture and invalid groups get a
                            ' vertical label just right of the frame. Invalid groups get an orange
                            ' frame instead of red.
                            Select Case .GroupStatus
                                Case CGroup.eGroupStatus.Text
                                    If .bYokogaki Then
                                        g.DrawString("横書き", fnt, Brushes.DarkGreen, .Rect.X, .Rect.Y - szN.Height, sfRot)
                                    Else
                                        g.DrawString("縦書き", fnt, Brushes.Blue, .Rect.Right, .Rect.Y, sf)
                                    End If
                                    g.DrawRectangle(Pens.Red, .Rect)
                                Case CGroup.eGroupStatus.Picture
                                    g.DrawString("挿絵", fnt, Brushes.DeepPink, .Rect.Right, .Rect.Y, sf)
                                    g.DrawRectangle(Pens.Red, .Rect)
                                Case CGroup.eGroupStatus.Nombre
                                    g.DrawString("ﾉﾝﾌﾞﾙ", fnt, Brushes.Red, .Rect.X, .Rect.Y - szN.Height, sfRot)
                                    g.DrawRectangle(Pens.Red, .Rect)

                                Case CGroup.eGroupStatus.None
                                    g.DrawString("無効", fnt, Brushes.Orange, .Rect.Right, .Rect.Y, sf)
                                    g.DrawRectangle(Pens.Orange, .Rect)

                            End Select
                        End If


                    End With

                    ' And binds tighter than Or, so this reads (Text And not horizontal) Or
                    ' Picture. Horizontal picture groups are included too. Each block inside
                    ' checks the tab for itself.
                    If gp.GroupStatus = CGroup.eGroupStatus.Text And gp.bYokogaki = False Or gp.GroupStatus = CGroup.eGroupStatus.Picture Then

                        Dim ctate As CCompTate
                        For Each ctate In gp.CompTategaki
                            '最初の空白をマーク
                            If tabEditMode.SelectedTab.Text = "行編集" Then
                                If ctate.IsVisible And ctate.MojiList.Count > 1 Then
                                    Dim sx As CCompMoji
                                    sx = CType(ctate.MojiList(0), CCompMoji)
                                    If sx.IsVisble = True And sx.IsNull Then
                                        g.DrawRectangle(Pens.Red, sx.Rect)
                                    End If
                                End If
                            End If
                            If ctate.IsVisible Then
                                'OneMojiの表示の確認用
                                If tabEditMode.SelectedTab.Text = "ページ編集" OrElse tabEditMode.SelectedTab.Text = "文字編集" Then

                                    Dim ms As CCompMoji
                                    For Each ms In ctate.MojiList
                                        If ms.IsVisble Then
                                            If ms.IsDownKinsoku Then
                                                g.DrawRectangle(Pens.YellowGreen, ms.Rect)
                                            ElseIf ms.IsUpKinsoku Then
                                                g.DrawRectangle(Pens.DarkCyan, ms.Rect)
                                            Else
                                                g.DrawRectangle(Pens.Red, ms.Rect)
                                            End If
                                            ' While something is selected, every other visible
                                            ' character shows its Correl score. Example: Correl
                                            ' 0.72 gets an alpha-0 overlay (no change), the label
                                            ' "0.720" and a thick CornflowerBlue frame. Correl
                                            ' 0.30 gets a white wash at alpha 180 and no label,
                                            ' which dims it. The selected character itself is left
                                            ' as it is.
                                            If m_SelectObject IsNot Nothing Then
                                                If ms IsNot m_SelectObject Then
                                                    Dim i As Double
                                                    i = ms.Correl
                                                    Dim sbr As SolidBrush
                                                    sbr = New SolidBrush(Color.FromArgb(CInt(IIf(i > 0.5, 0, 180)), 255, 255, 255))
                                                    g.FillRectangle(sbr, ms.Rect)
                                                    sbr.Dispose()
                                                    If i > 0.5 Then
                                                        g.DrawString(i.ToString("0.000"), fnt, Brushes.Blue, ms.Rect.Right, ms.Rect.Y)
                                                        Dim p As System.Drawing.Pen
                                                        p = New Pen(Color.CornflowerBlue, 2)
                                                        g.DrawRectangle(p, ms.Rect)
                                                        p.Dispose()
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If

                                ' In line and character editing, line flags become markers
                                ' measured from the line rectangle. IsPageHead is a triangle over
                                ' the right half, IsPageFoot over the left half, IsDown is a
                                ' downward triangle across the width, IsHead is a bar above and
                                ' IsFoot is a bar below.
                                If tabEditMode.SelectedTab.Text = "行編集" OrElse tabEditMode.SelectedTab.Text = "文字編集" Then
                                    If ctate.IsPageHead Then
                                        Dim ptl() As PointF
                                        ReDim ptl(2)
                                        ptl(0) = New PointF(ctate.Rect.Right - ctate.Rect.Width / 2, ctate.Rect.Top - 30)
                                        ptl(1) = New PointF(ctate.Rect.Right, ctate.Rect.Top - 30)
                                        ptl(2) = New PointF(ctate.Rect.Right, ctate.Rect.Top - 10)

                                        g.FillPolygon(System.Drawing.Brushes.DarkGreen, ptl)
                                    End If

                                    If ctate.IsPageFoot Then
                                        Dim ptl() As PointF
                                        ReDim ptl(2)
                                        ptl(0) = New PointF(ctate.Rect.Left + ctate.Rect.Width / 2, ctate.Rect.Top - 30)
                                        ptl(1) = New PointF(ctate.Rect.Left, ctate.Rect.Top - 30)
                                        ptl(2) = New PointF(ctate.Rect.Left, ctate.Rect.Top - 10)

                                        g.FillPolygon(System.Drawing.Brushes.DarkGreen, ptl)
                                    End If

                                    If ctate.IsDown Then
                                        Dim ptl() As PointF
                                        ReDim ptl(2)
                                        ptl(0) = New PointF(ctate.Rect.Left, ctate.Rect.Top - 25)
                                        ptl(1) = New PointF(ctate.Rect.Left + ctate.Rect.Width / 2, ctate.Rect.Top - 15)
                                        ptl(2) = New PointF(ctate.Rect.Right, ctate.Rect.Top - 25)

                                        g.FillPolygon(System.Drawing.Brushes.DeepPink, ptl)
                                    End If

                                    If ctate.IsHead Then
                                        Dim r As Rectangle
                                        r = New Rectangle(ctate.Rect.Left, ctate.Rect.Top - 10, ctate.Rect.Width, 5)
                                        g.FillRectangle(Brushes.DarkBlue, r)
                                    End If

                                    If ctate.IsFoot Then
                                        Dim r As Rectangle
                                        ' The foot bar is 5 page units tall, or 5 * 4 = 20 when
                                        ' IsAddCr is set, so lines that add a line break stand
                                        ' out.
                                        r = New Rectangle(ctate.Rect.Left, ctate.Rect.Bottom + 10, ctate.Rect.Width, 5 * CType(IIf(ctate.IsAddCr, 4, 1), Integer))
                                        g.FillRectangle(Brushes.DarkRed, r)
                                    End If
                                End If

                                ' The ruby characters of every character in the line are filled in
                                ' translucent pink and outlined in red. There is no null check
                                ' here, unlike the magenta pass below.
                                If tabEditMode.SelectedTab.Text = "行編集" OrElse tabEditMode.SelectedTab.Text = "文字編集" Then
                                    Dim sdbr As New SolidBrush(Color.FromArgb(64, 255, 128, 128))
                                    Dim ms As CCompMoji
                                    For Each ms In ctate.MojiList
                                        Dim oml As COnceMoji
                                        For Each oml In ms.RubiList
                                            g.FillRectangle(sdbr, oml.Rect)
                                            g.DrawRectangle(Pens.Red, oml.Rect)
                                        Next
                                    Next
                                    sdbr.Dispose()
                                End If

                            End If
                        Next

                        ' This pass goes through every line of the group whether visible or not.
                        ' It outlines only ruby characters whose IsNull is False, in magenta.
                        If tabEditMode.SelectedTab.Text = "ページ編集" OrElse tabEditMode.SelectedTab.Text = "文字編集" Then
                            Dim ctRubi As CCompTate
                            For Each ctRubi In gp.CompTategaki
                                Dim ms As CCompMoji
                                For Each ms In ctRubi.MojiList
                                    Dim oml As COnceMoji
                                    For Each oml In ms.RubiList
                                        If oml.IsNull = False Then
                                            g.DrawRectangle(Pens.Magenta, oml.Rect)

                                        End If

                                    Next
                                Next
                            Next


                        End If
                    End If
                Next

            End If
            '選択オブジェクト

            If m_SelectObject IsNot Nothing Then
                ' The rect members are reached through late binding on Object, so any selectable
                ' type must expose rect. In group editing the selection is cast to CGroup, and in
                ' line editing to CCompTate. A selection of any other type there throws
                ' InvalidCastException.
                Dim selobj As Object
                selobj = m_SelectObject
                Dim sbr As SolidBrush
                ' Selections get a translucent blue fill by default. It turns yellow for a group
                ' with status None in group editing, or for an invisible line in line editing.
                sbr = New SolidBrush(Color.FromArgb(128, 128, 128, 255))
                If tabEditMode.SelectedTab.Text = "グループ編集" AndAlso CType(m_SelectObject, CGroup).GroupStatus = CGroup.eGroupStatus.None Then
                    sbr.Dispose()
                    sbr = New SolidBrush(Color.FromArgb(128, 255, 255, 128))
                End If

                If tabEditMode.SelectedTab.Text = "行編集" AndAlso CType(m_SelectObject, CCompTate).IsVisible = False Then
                    sbr.Dispose()
                    sbr = New SolidBrush(Color.FromArgb(128, 255, 255, 128))
                End If
                g.FillRectangle(sbr, m_SelectObject.rect)
                g.DrawRectangle(Pens.Blue, m_SelectObject.rect)
                sbr.Dispose()

                ' Resize handles are drawn only in group editing and only while m_SelectMode is
                ' None.
                If tabEditMode.SelectedTab.Text = "グループ編集" And _
                    m_SelectMode = eSelectMode.None Then


                    Dim pi As Point
                    Dim sz As Integer
                    Dim sh As Integer

                    ' Handle size is 3 / m_Zoom page units, so the handles stay roughly the same
                    ' size on screen. Example: at zoom 0.5, sz is 6 and each handle is 12 page
                    ' units, which is 6 pixels square.
                    sz = CInt(3 / m_Zoom)
                    sh = sz * 2

                    ' pi sits on the top-left corner and piR on the bottom-right. Mixing their X
                    ' and Y gives the other two corners, so each handle is centred on a corner.
                    pi = New Point(selobj.rect.x - sz, selobj.rect.y - sz)
                    Dim piR As Point
                    piR = New Point(selobj.rect.right - sz, selobj.rect.bottom - sz)

                    Dim p As Pen
                    ' A pen of width 0 always draws one pixel wide whatever the transform, so
                    ' handle borders stay thin at any zoom.
                    p = New Pen(Color.Black, 0)

                    g.FillRectangle(Brushes.White, New Rectangle(pi.X, pi.Y, sh, sh))
                    g.FillRectangle(Brushes.White, New Rectangle(piR.X, pi.Y, sh, sh))

                    g.FillRectangle(Brushes.White, New Rectangle(pi.X, piR.Y, sh, sh))
                    g.FillRectangle(Brushes.White, New Rectangle(piR.X, piR.Y, sh, sh))

                    g.DrawRectangle(p, New Rectangle(pi.X, pi.Y, sh, sh))
                    g.DrawRectangle(p, New Rectangle(piR.X, pi.Y, sh, sh))

                    g.DrawRectangle(p, New Rectangle(pi.X, piR.Y, sh, sh))
                    g.DrawRectangle(p, New Rectangle(piR.X, piR.Y, sh, sh))

                    p.Dispose()

                End If

                selobj = Nothing
            End If


        End If

        ' The grid is drawn in page coordinates outward from the page centre, every グリッド間隔 units.
        ' Example: with w = 1000 and a spacing of 100, vertical lines fall at 500 (drawn twice in
        ' 中心色), then 400/600, 300/700, and so on out to 0/1000.
        If chkGrid.Checked Then
            Dim cx As Integer, cy As Integer
            cx = w \ 2
            cy = h \ 2

            Dim pen As Pen
            pen = New Pen(m_Option.グリッド色, 1)
            Dim i As Integer
            For i = 0 To w \ 2 Step m_Option.グリッド間隔

                pen.Color = CType(IIf(i = 0, m_Option.中心色, m_Option.グリッド色), Color)
                g.DrawLine(pen, cx + i, 0, cx + i, h)
                g.DrawLine(pen, cx - i, 0, cx - i, h)
            Next
            For i = 0 To h \ 2 Step m_Option.グリッド間隔

                pen.Color = CType(IIf(i = 0, m_Option.中心色, m_Option.グリッド色), Color)
                g.DrawLine(pen, 0, cy + i, w, cy + i)
                g.DrawLine(pen, 0, cy - i, w, cy - i)
            Next
            ' After the loops, the page border is drawn in the centre colour.
            pen.Color = m_Option.中心色
            g.DrawRectangle(pen, 0, 0, w, h)


            pen.Dispose()
        End If

        ' Settings and the saved transform are put back before the Graphics is disposed.
        g.InterpolationMode = Drawing2D.InterpolationMode.Default
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.SystemDefault
        g.SmoothingMode = Drawing2D.SmoothingMode.None
        g.Transform = mtxcopy
        g.Dispose()
        mtxcopy.Dispose()

        ' The previous background bitmap is disposed before being replaced. bmpView then stays in
        ' use as picView's background until the next call replaces it.
        If picView.BackgroundImage IsNot Nothing Then
            picView.BackgroundImage.Dispose()
        End If
        picView.BackgroundImage = bmpView

        ' fnt and the two string formats are released here because they were created for this
        ' drawing pass only.
        fnt.Dispose()
        sf.Dispose()
        sfRot.Dispose()
    End Sub

#End Region
End Class
