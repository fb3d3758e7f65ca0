''' <summary>
''' Holds one open session of the dialog: the owner, test view and character width passed to
''' ShowDlg, plus a snapshot of the owner's layout settings taken when it opens.
''' </summary>
Public Class frmWiz

    ''' <summary>
    ''' Starts True so the change handlers do nothing while the designer code and ShowDlg fill the
    ''' controls. It is cleared just before the dialog appears.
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
        ' blocks until DialogResult is set.
        bBusy = False
        ShowDialog(rTestView)
        objOwner = Nothing
        objTestView = Nothing
    End Sub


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
