''' <summary>
''' Holds one open session of the dialog: the owner, test view and character width passed to
''' ShowDlg, plus a snapshot of the owner's layout settings taken when it opens.
''' </summary>
Public Class frmWiz

    ''' <summary>
    ''' Starts True so the change handlers do nothing while the designer code and ShowDlg fill the
    ''' controls. It is cleared just before the dialog appears, and set again by キャンセル.
    ''' </summary>
    Private bBusy As Boolean = True
    Private objOwner As frmMetilMain
    Private objTestView As frmTestView
    ''' <summary>
    ''' Used as the divisor in the layout arithmetic, so ShowDlg refuses zero.
    ''' </summary>
    Private iMojiWidth As Integer

    'バックアップデータ
    Private backup_出力画像サイズ As Size
    ''' <summary>
    ''' These values are written back to the owner's settings on cancel, undoing any previews.
    ''' </summary>
    Private backup_出力画像拡大率 As Integer
    Private backup_出力余白左 As Integer
    Private backup_出力余白右 As Integer
    Private backup_出力余白上 As Integer
    Private backup_出力余白下 As Integer
    Private backup_行間割合 As Integer
    Private backup_行間タイプ As CMeTilSetting.e行間タイプ
    Private backup_ルーラー配置 As CMeTilSetting.eルーラー種類

    '表示
    Public Sub ShowDlg(ByRef rOwner As frmMetilMain, ByRef rTestView As frmTestView, ByVal MojiWidth As Integer)
        ' With zero width the method returns before anything is read or shown, so no dialog opens.
        If MojiWidth = 0 Then
            MsgBox("このページの文字幅が0なので計算できませんでした。", vbExclamation)
            Exit Sub
        End If

        bBusy = True
        '変数取得
        objOwner = rOwner
        objTestView = rTestView
        iMojiWidth = MojiWidth
        labMojiWidth.Text = iMojiWidth

        frmMetilMain.SetNumericValue(numWitdh, objOwner.m_Setting._出力画像サイズ.Width)
        frmMetilMain.SetNumericValue(numHeight, objOwner.m_Setting._出力画像サイズ.Height)
        cmbZoom.Text = objOwner.m_Setting._出力画像拡大率
        ' The weight is reset to 50 each time the dialog opens, not read from the settings.
        cmbWaitLR.Text = 50
        labYohakuL.Text = objOwner.m_Setting._出力余白左
        labYohakuR.Text = objOwner.m_Setting._出力余白右
        labYohakuU.Text = objOwner.m_Setting._出力余白上
        labYohakuD.Text = objOwner.m_Setting._出力余白下
        labGyo.Text = objOwner.m_Setting._行間割合
        cmbRuler.SelectedIndex = objOwner.m_Setting._ルーラー配置

        'バックアップデータ
        backup_出力画像サイズ = objOwner.m_Setting._出力画像サイズ
        backup_出力画像拡大率 = objOwner.m_Setting._出力画像拡大率
        backup_出力余白左 = objOwner.m_Setting._出力余白左
        backup_出力余白右 = objOwner.m_Setting._出力余白右
        backup_出力余白上 = objOwner.m_Setting._出力余白上
        backup_出力余白下 = objOwner.m_Setting._出力余白下
        backup_行間割合 = objOwner.m_Setting._行間割合
        backup_行間タイプ = objOwner.m_Setting._行間タイプ
        backup_ルーラー配置 = objOwner.m_Setting._ルーラー配置

        'とりま計算
        Dim dZoom As Double = 100 / objOwner.m_Setting._出力画像拡大率
        Dim iWidth As Integer = objOwner.m_Setting._出力画像サイズ.Width * dZoom - objOwner.m_Setting._出力余白左 * dZoom - objOwner.m_Setting._出力余白右 * dZoom
        Dim iHeight As Integer = objOwner.m_Setting._出力画像サイズ.Height * dZoom - objOwner.m_Setting._出力余白上 * dZoom - objOwner.m_Setting._出力余白下 * dZoom
        ' Characters fit along the height. Integer division drops any remainder, so 600 \ 20 gives
        ' 30.
        numMojiCount.Value = iHeight \ iMojiWidth
        ' Each line takes one character width plus the spacing percentage of it. With width 20 and
        ' spacing 50, that is 30 per line, so 1440 / 30 = 48 lines.
        numLineCount.Value = iWidth / (iMojiWidth + iMojiWidth * objOwner.m_Setting._行間割合 / 100)

        ' Cleared before the modal call so the user's edits can trigger previews. ShowDialog
        ' blocks until DialogResult is set. Closed by other means than 設定 or キャンセル (the
        ' window's close), the previews are undone as by キャンセル.
        bBusy = False
        If ShowDialog(rTestView) <> Windows.Forms.DialogResult.OK And Not bBusy Then btnCancel_Click(Nothing, Nothing)
        objOwner = Nothing
        objTestView = Nothing
    End Sub

    ''' <summary>
    ''' The inverse of the estimate in ShowDlg: characters run down the height and lines from right
    ''' to left, in layout pixels (output pixels × 100 / zoom). What height is left goes half to the
    ''' top and half to the bottom margin; what width is left goes to the gaps between lines and to
    ''' the two side margins, each margin weighing cmbWaitLR percent of a gap (at 50 both margins
    ''' make one gap, so ShowDlg's estimate gives the same counts back). With chk90 the left and
    ''' bottom margins keep 75%, room for the rearranger's break tests. Writes the nine settings
    ''' ShowDlg backs up, shows them, redraws the preview and enables 設定 (which closes with
    ''' them); when the counts cannot fit it returns False and writes nothing.
    ''' </summary>
    Private Function SetCalc() As Boolean
        Dim iZoom As Integer = Val(cmbZoom.Text)
        Dim dWait As Double = Val(cmbWaitLR.Text) / 100
        If iZoom <= 0 Or dWait <= 0 Then Return False
        Dim dZoom As Double = 100 / iZoom
        Dim iLine As Integer = numLineCount.Value
        Dim iMoji As Integer = numMojiCount.Value
        Dim dFreeW As Double = numWitdh.Value * dZoom - iLine * iMojiWidth
        Dim dFreeH As Double = numHeight.Value * dZoom - iMoji * iMojiWidth
        If dFreeW < 0 Or dFreeH < 0 Then Return False

        ' The gap is a whole percentage of the character width, rounded down; the margins take
        ' what the rounding leaves.
        Dim iGyo As Integer = Int(dFreeW / (iLine - 1 + dWait * 2) * 100 / iMojiWidth)
        Dim dYohakuLR As Double = (dFreeW - (iLine - 1) * iMojiWidth * iGyo / 100) / 2 / dZoom
        Dim dYohakuUD As Double = dFreeH / 2 / dZoom
        Dim dAsobi As Double = IIf(chk90.Checked, 0.75, 1)

        With objOwner.m_Setting
            ._出力画像サイズ = New Size(numWitdh.Value, numHeight.Value)
            ._出力画像拡大率 = iZoom
            ._出力余白左 = Int(dYohakuLR * dAsobi)
            ._出力余白右 = Int(dYohakuLR)
            ._出力余白上 = Int(dYohakuUD)
            ._出力余白下 = Int(dYohakuUD * dAsobi)
            ._行間割合 = iGyo
            ._行間タイプ = CMeTilSetting.e行間タイプ.文字割合
            ._ルーラー配置 = cmbRuler.SelectedIndex

            labYohakuL.Text = ._出力余白左
            labYohakuR.Text = ._出力余白右
            labYohakuU.Text = ._出力余白上
            labYohakuD.Text = ._出力余白下
            labGyo.Text = ._行間割合
        End With

        Me.Cursor = Cursors.WaitCursor
        objTestView.Rearrenge()
        Me.Cursor = Cursors.Default
        btnApply.Enabled = True
        Return True
    End Function


    Private Sub btnConv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConv.Click
        ' A False result from SetCalc only produces a warning; the dialog stays open.
        If SetCalc() = False Then
            MsgBox("計算結果に不整合が発生しました。", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Closes the dialog, leaving the owner's settings as they currently stand.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' All nine snapshot values are restored before the rearrange, so the test view redraws the
        ' original layout.
        bBusy = True
        objOwner.m_Setting._出力画像サイズ = backup_出力画像サイズ
        objOwner.m_Setting._出力画像拡大率 = backup_出力画像拡大率
        objOwner.m_Setting._出力余白左 = backup_出力余白左
        objOwner.m_Setting._出力余白右 = backup_出力余白右
        objOwner.m_Setting._出力余白上 = backup_出力余白上
        objOwner.m_Setting._出力余白下 = backup_出力余白下
        objOwner.m_Setting._行間割合 = backup_行間割合
        objOwner.m_Setting._行間タイプ = backup_行間タイプ
        objOwner.m_Setting._ルーラー配置 = backup_ルーラー配置

        Me.Cursor = Cursors.WaitCursor
        objTestView.Rearrenge()
        Me.Cursor = Cursors.Default

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub _ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numLineCount.ValueChanged, numMojiCount.ValueChanged, numWitdh.ValueChanged, numHeight.ValueChanged
        ' During setup, programmatic value changes must not recalculate.
        If bBusy Then Exit Sub

        If chkPreview.Checked Then
            SetCalc()
        End If
    End Sub

    Private Sub _SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbZoom.SelectedIndexChanged, cmbWaitLR.SelectedIndexChanged, cmbRuler.SelectedIndexChanged
        If bBusy Then Exit Sub

        If chkPreview.Checked Then
            SetCalc()
        End If
    End Sub

    'チェックイベント
    Private Sub _CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk90.CheckedChanged, chkPreview.CheckedChanged
        ' Unchecking the preview does nothing. Checking it recalculates immediately.
        If bBusy Then Exit Sub

        If chkPreview.Checked Then
            SetCalc()
        End If
    End Sub


End Class
