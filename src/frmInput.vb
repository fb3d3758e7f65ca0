''' <summary>
''' Fills the dialog from the main form's m_Option and m_Setting, shows it modally over that form,
''' and only on OK copies every control's value back and returns True; any other result leaves the
''' settings unchanged and returns False.
''' </summary>
Public Class frmInput
    Public Function ShowDlg(ByRef f As frmMetilMain, ByVal Filename As String, ByVal newArcMode As Arc.eArcMode) As Boolean
        ' File mode shows the full folder path, while any other mode shows only the archive's file
        ' name.
        If newArcMode = Arc.eArcMode.File Then
            labArcMode.Text = "入力フォルダ"
            labInput.Text = Filename
        Else
            labArcMode.Text = "圧縮ファイル"
            labInput.Text = System.IO.Path.GetFileName(Filename)
        End If
        cmbScanMode.SelectedIndex = f.m_Option.優先タイプ
        cmbNombreMode.SelectedIndex = f.m_Setting.ノンブル種類
        chkRelocation.Checked = f.m_Option.読み込み即再配置
        ' Index 0 ("1.00") stays selected when no item equals the stored ratio; for example, a
        ' stored 1.5 matches "1.50" and selects index 2.
        With cmbMelt
            .SelectedIndex = 0
            Dim I As Integer = 0
            For Each s As String In .Items()
                If IsNumeric(I) And CSng(s) = f.m_Setting.暫定_上下グループ融合割合 Then
                    .SelectedIndex = I
                    Exit For
                End If
                I += 1
            Next
        End With
        frmMetilMain.SetNumericValue(numLevelMin, f.m_Setting.モノクロしきい値下限)
        frmMetilMain.SetNumericValue(numLevelMax, f.m_Setting.モノクロしきい値上限)
        cmbCH.SelectedIndex = f.m_Setting.モノクロ評価CH
        chkAutoLevel.Checked = f.m_Setting.自動レベル調整
        chkRev.Checked = f.m_Setting.モノクロ反転
        ' Nothing is written back before the dialog closes.
        If Me.ShowDialog(f) = Windows.Forms.DialogResult.OK Then
            f.m_Option.優先タイプ = cmbScanMode.SelectedIndex
            f.m_Setting.ノンブル種類 = cmbNombreMode.SelectedIndex
            f.m_Option.読み込み即再配置 = chkRelocation.Checked
            f.m_Setting.暫定_上下グループ融合割合 = cmbMelt.Text
            f.m_Setting.モノクロしきい値下限 = numLevelMin.Value
            f.m_Setting.モノクロしきい値上限 = numLevelMax.Value
            f.m_Setting.モノクロ評価CH = cmbCH.SelectedIndex
            f.m_Setting.自動レベル調整 = chkAutoLevel.Checked
            f.m_Setting.モノクロ反転 = chkRev.Checked
            Return True
        Else
            Return False
        End If
    End Function
End Class
