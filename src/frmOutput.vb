''' <summary>
''' Holds the export options and the page range while the owner runs the conversion. ShowDlg copies
''' the owner's m_Setting into the controls, shows the form modally, and drops the owner reference
''' once the form closes. btnConv_Click checks the text size, writes every control back into
''' m_Setting, and calls the owner's SetConvExec with the start and end indexes and the progress
''' bar. Changing the format or colour depth enables only the controls that apply to that
''' combination. Stop only sets the owner's bStop flag.
''' </summary>
Public Class frmOutput

    ''' <summary>
    ''' True while ShowDlg fills the controls, so the start/end handlers do not clamp a half-loaded
    ''' selection. Without it, setting cmbStart to 0 while cmbEnd is still -1 would force cmbEnd to
    ''' 0 instead of the last page.
    ''' </summary>
    Private bBusy As Boolean = False
    ''' <summary>
    ''' Set by ShowDlg and cleared after ShowDialog returns. The conversion, Stop and document-info
    ''' handlers use it, so it is valid only while the modal dialog is open.
    ''' </summary>
    Private objOwner As frmMetilMain

    Public Function ShowDlg(ByRef rOwner As frmMetilMain) As Boolean
        bBusy = True
        objOwner = rOwner

        ' Both lists take their items from the same grid, so the default range is from the first
        ' row to the last, which is the whole document.
        Me.SetPagelist(cmbStart, rOwner.gridDir)
        cmbStart.SelectedIndex = 0

        Me.SetPagelist(cmbEnd, rOwner.gridDir)
        cmbEnd.SelectedIndex = cmbEnd.Items.Count - 1

        frmMetilMain.SetNumericValue(numWitdh, objOwner.m_Setting._出力画像サイズ.Width)
        frmMetilMain.SetNumericValue(numHeight, objOwner.m_Setting._出力画像サイズ.Height)
        frmMetilMain.SetNumericValue(numQuality, objOwner.m_Setting._Jpegクオリティ)

        ' cmbMime is a DropDownList, so setting Text selects the matching item. That raises
        ' SelectedIndexChanged, which enables the controls for this format.
        Select Case objOwner.m_Setting.出力画像形式
            Case CMeTilSetting.e画像形式.JPEG
                cmbMime.Text = "JPEG"
            Case CMeTilSetting.e画像形式.PNG
                cmbMime.Text = "PNG"
            Case CMeTilSetting.e画像形式.BMP
                cmbMime.Text = "BMP"
            Case CMeTilSetting.e画像形式.GIF
                cmbMime.Text = "GIF"
            Case CMeTilSetting.e画像形式.TIFF
                cmbMime.Text = "TIFF"
            Case CMeTilSetting.e画像形式.PDF
                cmbMime.Text = "PDF"
            Case CMeTilSetting.e画像形式.LRF
                cmbMime.Text = "LRF"
            Case CMeTilSetting.e画像形式.Lha
                cmbMime.Text = "Lha"
            Case CMeTilSetting.e画像形式.Zip
                cmbMime.Text = "Zip"
            Case CMeTilSetting.e画像形式.複合
                cmbMime.Text = "複合"
        End Select

        ' Any depth not listed falls back to 24bit full colour. btnConv_Click maps unknown text
        ' the same way.
        Select Case objOwner.m_Setting.出力画像色深度
            Case CMeTilSetting.e色深度.C8bit
                cmbDepth.Text = "8bit (256諧調)"
            Case CMeTilSetting.e色深度.C4bit
                cmbDepth.Text = "4bit (16諧調)"
            Case CMeTilSetting.e色深度.C2bit
                cmbDepth.Text = "2bit (4諧調)"
            Case CMeTilSetting.e色深度.C1bit
                cmbDepth.Text = "1bit (2諧調)"
            Case Else
                cmbDepth.Text = "24bit (フルカラー)"
        End Select

        Select Case objOwner.m_Setting.ディザ
            Case CMeTilSetting.eディザ.パターンディザ
                cmbDither.Text = "パターンディザ"
            Case CMeTilSetting.eディザ.誤差分散
                cmbDither.Text = "誤差分散"
            Case Else
                cmbDither.Text = "ディザなし"
        End Select

        ' An unknown grayscale value shows as Rチャンネル, the same item used for Rチャンネル itself.
        Select Case objOwner.m_Setting._グレースケール
            Case CMeTilSetting.eグレースケール.Rチャンネル
                cmdGray.Text = "Rチャンネル"
            Case CMeTilSetting.eグレースケール.Gチャンネル
                cmdGray.Text = "Gチャンネル"
            Case CMeTilSetting.eグレースケール.Bチャンネル
                cmdGray.Text = "Bチャンネル"
            Case CMeTilSetting.eグレースケール.心理物理量
                cmdGray.Text = "心理物理量"
            Case Else
                cmdGray.Text = "Rチャンネル"
        End Select

        chkPicBind.Checked = CBool(objOwner.m_Setting.挿絵遅延時見開き結合)
        ' The stored value is used directly as the item index, so the enum order must match the
        ' items なし, 時計回り, 反時計回り. btnConv_Click casts SelectedIndex back the same way.
        Me.cmbRotateFlipType.SelectedIndex = objOwner.m_Setting.自動挿絵回転
        cmbZoom.Text = CStr(objOwner.m_Setting._出力画像拡大率)
        chkMemo.Checked = CBool(objOwner.m_Setting.しおり適用)
        chkRevese.Checked = CBool(objOwner.m_Setting.連番反転)
        ' The index-to-enum rule also applies to the ruler items なし, 上棒, 下棒, 上角, 下角.
        cmbRuler.SelectedIndex = objOwner.m_Setting._ルーラー配置

        chkSplitDoc.Checked = objOwner.m_Setting._ページ分割

        ' Cleared before showing, so user changes to the range are clamped from now on.
        bBusy = False
        ' Blocks until the user closes the dialog. Conversions run inside this call from
        ' btnConv_Click.
        Me.ShowDialog(rOwner)
        objOwner = Nothing

    End Function

    ''' <summary>
    ''' Adds the text in column 1 of each grid row, in row order. A combo index therefore equals a
    ''' grid row index, and that is what SetConvExec receives.
    ''' </summary>
    Public Sub SetPagelist(ByRef rCmb As ComboBox, ByRef rGrid As DataGridView)

        rCmb.Items.Clear()

        Dim loopVar As Integer

        For loopVar = 0 To rGrid.Rows.Count - 1

            rCmb.Items.Add(CStr(rGrid.Rows(loopVar).Cells(frmMetilMain.CELL_FILE).Value))

        Next loopVar

    End Sub

    ''' <summary>
    ''' The Items.Count guards let this run while the lists are still empty, because radAll is
    ''' checked during form initialisation. All pages resets the range to the full list and locks
    ''' both combos.
    ''' </summary>
    Private Sub radAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radAll.CheckedChanged
        If radAll.Checked Then
            If cmbStart.Items.Count > 0 Then cmbStart.SelectedIndex = 0
            If cmbEnd.Items.Count > 0 Then cmbEnd.SelectedIndex = cmbEnd.Items.Count - 1
            cmbStart.Enabled = False
            cmbEnd.Enabled = False
        Else
            cmbStart.Enabled = True
            cmbEnd.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps start at or before end. For example, with end at 3, choosing start 5 moves end to 5.
    ''' </summary>
    Private Sub cmbStart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStart.SelectedIndexChanged
        If bBusy Then Exit Sub
        If cmbEnd.SelectedIndex < cmbStart.SelectedIndex Then
            cmbEnd.SelectedIndex = cmbStart.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Mirror rule: with start at 5, choosing end 2 moves start to 2.
    ''' </summary>
    Private Sub cmbEnd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEnd.SelectedIndexChanged
        If bBusy Then Exit Sub
        If cmbStart.SelectedIndex > cmbEnd.SelectedIndex Then
            cmbStart.SelectedIndex = cmbEnd.SelectedIndex
        End If
    End Sub

    Private Sub btnConv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConv.Click

        ' The text size may be typed, so it is checked before anything else is changed. "250" is
        ' rejected and "150" is accepted. A value such as "12.5" passes and is stored by CInt as
        ' 12.
        If IsNumeric(cmbZoom.Text) = False OrElse CDbl(cmbZoom.Text) < 10 OrElse CDbl(cmbZoom.Text) > 200 Then
            MsgBox("文字サイズは10～200%の数値で指定してください。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Everything except Stop is locked while SetConvExec runs, so settings cannot change and
        ' the dialog cannot close mid-conversion. The same controls are unlocked once it returns.
        btnConv.Enabled = False
        btnCancel.Enabled = False
        GroupBox1.Enabled = False
        GroupBox2.Enabled = False
        GroupBox3.Enabled = False
        btnStop.Enabled = True

        ' Unlisted text leaves the stored format unchanged. The list is a DropDownList, so only
        ' these items can be chosen.
        Select Case cmbMime.Text

            Case "JPEG"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.JPEG
            Case "PNG"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.PNG
            Case "BMP"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.BMP
            Case "GIF"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.GIF
            Case "TIFF"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.TIFF
            Case "PDF"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.PDF
            Case "LRF"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.LRF
            Case "Lha"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.Lha
            Case "Zip"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.Zip
            Case "複合"
                objOwner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.複合

        End Select

        objOwner.m_Setting._出力画像サイズ.Width = CInt(numWitdh.Value)
        objOwner.m_Setting._出力画像サイズ.Height = CInt(numHeight.Value)
        objOwner.m_Setting._出力画像拡大率 = CInt(cmbZoom.Text)
        objOwner.m_Setting._Jpegクオリティ = CInt(numQuality.Value)

        Select Case cmbDepth.Text
            Case "8bit (256諧調)"
                objOwner.m_Setting.出力画像色深度 = CMeTilSetting.e色深度.C8bit
            Case "4bit (16諧調)"
                objOwner.m_Setting.出力画像色深度 = CMeTilSetting.e色深度.C4bit
            Case "2bit (4諧調)"
                objOwner.m_Setting.出力画像色深度 = CMeTilSetting.e色深度.C2bit
            Case "1bit (2諧調)"
                objOwner.m_Setting.出力画像色深度 = CMeTilSetting.e色深度.C1bit
            Case Else
                objOwner.m_Setting.出力画像色深度 = CMeTilSetting.e色深度.C24bit
        End Select

        Select Case cmbDither.Text
            Case "パターンディザ"
                objOwner.m_Setting._ディザ = CMeTilSetting.eディザ.パターンディザ
            Case "誤差分散"
                objOwner.m_Setting._ディザ = CMeTilSetting.eディザ.誤差分散
            Case Else
                objOwner.m_Setting._ディザ = CMeTilSetting.eディザ.ディザなし
        End Select

        Select Case cmdGray.Text
            Case "Rチャンネル"
                objOwner.m_Setting._グレースケール = CMeTilSetting.eグレースケール.Rチャンネル
            Case "Gチャンネル"
                objOwner.m_Setting._グレースケール = CMeTilSetting.eグレースケール.Gチャンネル
            Case "Bチャンネル"
                objOwner.m_Setting._グレースケール = CMeTilSetting.eグレースケール.Bチャンネル
            Case "心理物理量"
                objOwner.m_Setting._グレースケール = CMeTilSetting.eグレースケール.心理物理量
            Case Else
                objOwner.m_Setting._グレースケール = CMeTilSetting.eグレースケール.Rチャンネル
        End Select

        ' Checkbox states are written back as eBool. ShowDlg reads them with CBool, so any nonzero
        ' value reloads as checked.
        objOwner.m_Setting.しおり適用 = CType(chkMemo.Checked, CMeTilSetting.eBool)
        objOwner.m_Setting.連番反転 = CType(chkRevese.Checked, CMeTilSetting.eBool)
        objOwner.m_Setting.挿絵遅延時見開き結合 = CType(chkPicBind.Checked, CMeTilSetting.eBool)

        objOwner.m_Setting.自動挿絵回転 = CType(cmbRotateFlipType.SelectedIndex, CMeTilSetting.e自動挿絵回転)

        objOwner.m_Setting._ルーラー配置 = CType(cmbRuler.SelectedIndex, CMeTilSetting.eルーラー種類)

        objOwner.m_Setting._ページ分割 = chkSplitDoc.Checked

        ' The indexes are grid row indexes, as built by SetPagelist, with start not greater than
        ' end.
        objOwner.SetConvExec(cmbStart.SelectedIndex, cmbEnd.SelectedIndex, Me.ProgressBar1)

        btnConv.Enabled = True
        btnCancel.Enabled = True
        GroupBox1.Enabled = True
        GroupBox2.Enabled = True
        GroupBox3.Enabled = True
        btnStop.Enabled = False

    End Sub

    ''' <summary>
    ''' Setting DialogResult ends ShowDialog in ShowDlg, which then releases objOwner.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Only enabled while btnConv_Click is inside SetConvExec. It just raises the owner's flag.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        objOwner.bStop = True
    End Sub

    ''' <summary>
    ''' Archive and mixed output disable quality and depth. PDF and LRF enable document info but
    ''' disable the sequence and bookmark naming options. JPEG enables only quality, and the other
    ''' image formats enable depth. The depth handler runs afterwards because dither and grayscale
    ''' depend on the format as well.
    ''' </summary>
    Private Sub cmbMime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMime.SelectedIndexChanged
        Select Case sender.text
            Case "複合", "Lha", "Zip"
                numQuality.Enabled = False
                cmbDepth.Enabled = False
                btnDocInfo.Enabled = False
                chkRevese.Enabled = True
                chkMemo.Enabled = True

            Case "PDF", "LRF"
                numQuality.Enabled = False
                cmbDepth.Enabled = False
                btnDocInfo.Enabled = True
                chkRevese.Enabled = False
                chkMemo.Enabled = False

            Case "JPEG"
                numQuality.Enabled = True
                cmbDepth.Enabled = False
                btnDocInfo.Enabled = False
                chkRevese.Enabled = True
                chkMemo.Enabled = True

            Case Else
                numQuality.Enabled = False
                cmbDepth.Enabled = True
                btnDocInfo.Enabled = False
                chkRevese.Enabled = True
                chkMemo.Enabled = True
        End Select

        cmbDepth_SelectedIndexChanged(sender, e)

    End Sub

    ''' <summary>
    ''' Dither and grayscale are enabled only for PNG, BMP, GIF or TIFF at 1, 2 or 4 bit. For
    ''' example, PNG at 8bit leaves them disabled, while GIF at 4bit enables both.
    ''' </summary>
    Private Sub cmbDepth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDepth.SelectedIndexChanged
        Select Case cmbMime.Text
            Case "複合", "PDF", "LRF", "Lha", "Zip"
                cmbDither.Enabled = False
                cmdGray.Enabled = False
            Case "JPEG"
                cmbDither.Enabled = False
                cmdGray.Enabled = False
            Case Else
                Select Case cmbDepth.Text
                    Case "1bit (2諧調)", "2bit (4諧調)", "4bit (16諧調)"
                        cmbDither.Enabled = True
                        cmdGray.Enabled = True
                    Case Else
                        cmbDither.Enabled = False
                        cmdGray.Enabled = False
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Opens the document-info dialog modally for the current owner and disposes it once it closes.
    ''' </summary>
    Private Sub btnDocInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocInfo.Click
        Dim dlg As New frmDocInfo

        Call dlg.ShowDlg(objOwner)

        dlg.Dispose()
    End Sub
End Class
