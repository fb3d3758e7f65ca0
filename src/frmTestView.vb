Imports MeTilTran.CImage2Doc
Imports MeTilTran.CMeTilSetting

Public Class frmTestView
	''' <summary>
	''' Starts True so Paint draws nothing until a page list has been built.
	''' </summary>
	Private bBusy As Boolean = True
	Private objOwner As frmMetilMain
	Private nAna As CMeTilAnalyze
	Private GroupList As ArrayList
	Private EstSize As Size
	Private m_Rearrange As CMeTilRearrange
	''' <summary>
	''' Holds the user's output format while the preview forces JPEG; ShowDlg puts it back after the
	''' dialog closes.
	''' </summary>
	Private backupMime As MeTilTran.CMeTilSetting.e画像形式
	''' <summary>
	''' Builds the preview before the window appears: it forces JPEG, runs the start, relocation and
	''' end steps, fills the page list, then shows the window modally. If no page results, it
	''' returns before showing anything.
	''' </summary>
	Sub ShowDlg(ByRef rOwner As frmMetilMain, ByRef rNovelAna As CMeTilAnalyze, ByRef rGroupList As ArrayList, ByVal rEstSize As Size)
		bBusy = True
		Me.objOwner = rOwner
		Me.nAna = rNovelAna
		Me.GroupList = rGroupList
		Me.EstSize = rEstSize
		Dim FileInfo As sFileInfo
		FileInfo.OutputMode = eOutputMode.File
		FileInfo.intSplitCol = 0
		FileInfo.width = objOwner.m_Setting.出力画像サイズ.Width
		FileInfo.height = objOwner.m_Setting.出力画像サイズ.Height
		Dim i As Integer
		backupMime = objOwner.m_Setting.出力画像形式
		objOwner.m_Setting.出力画像形式 = MeTilTran.CMeTilSetting.e画像形式.JPEG
		m_Rearrange = New CMeTilRearrange(objOwner.m_Setting, objOwner.m_Option, FileInfo, objOwner.DOC_DocInfo)
		' A zero width means the caller gave no estimate. The estimate is computed once from
		' GroupList and kept, so Rearrenge reuses it.
		If EstSize.Width = 0 Then
			EstSize = nAna.GetEstimatedSize(GroupList, 10)
		End If
		m_Rearrange.StartRelocation("", True, Nothing, True, 0)
		m_Rearrange.Relocation(nAna, GroupList, EstSize, "")
		m_Rearrange.EndRelocation()
		If m_Rearrange.ImageBank.Count = 0 Then
			MsgBox("再配置に失敗しました。", MsgBoxStyle.Exclamation)
			m_Rearrange.Dispose()
			objOwner.m_Setting.出力画像形式 = backupMime
			Exit Sub
		End If
		With cmbPage
			.Items.Clear()
			' With 3 pages the entries are "1/3", "2/3" and "3/3", so a list index is also the
			' ImageBank index.
			For i = 1 To m_Rearrange.ImageBank.Count
				.Items.Add(i.ToString + "/" + m_Rearrange.ImageBank.Count.ToString)
			Next
			.SelectedIndex = 0
		End With
		bBusy = False
		Panel1.Invalidate()
		Me.ShowDialog(objOwner)
		m_Rearrange.Dispose()
		objOwner.m_Setting.出力画像形式 = backupMime
	End Sub

	Private Sub btnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetting.Click
		' The dialog shows (and saves) the user's own format, not the forced JPEG. ChangeSetting may
		' change the settings, so the format is read again and JPEG is forced again before the
		' pages are rebuilt.
		objOwner.m_Setting.出力画像形式 = backupMime
		objOwner.ChangeSetting()
		backupMime = objOwner.m_Setting.出力画像形式
		objOwner.m_Setting.出力画像形式 = CMeTilSetting.e画像形式.JPEG
		Rearrenge()
	End Sub

	''' <summary>
	''' Disposes the current rearranger and builds the pages again from the current settings. Unlike
	''' ShowDlg, it passes Nothing for the file info.
	''' </summary>
	Sub Rearrenge()
		Dim i As Integer
		m_Rearrange.Dispose()
		m_Rearrange = New CMeTilRearrange(objOwner.m_Setting, objOwner.m_Option, Nothing, objOwner.DOC_DocInfo)
		If EstSize.Width = 0 Then
			EstSize = nAna.GetEstimatedSize(GroupList, 10)
		End If
		m_Rearrange.StartRelocation("", True, Nothing, True, 0)
		m_Rearrange.Relocation(nAna, GroupList, EstSize, "")
		m_Rearrange.EndRelocation()
		If m_Rearrange.ImageBank.Count = 0 Then
			MsgBox("再配置に失敗しました。", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
		With cmbPage
			.Items.Clear()
			For i = 1 To m_Rearrange.ImageBank.Count
				.Items.Add(i.ToString + "/" + m_Rearrange.ImageBank.Count.ToString)
			Next
			.SelectedIndex = 0
		End With
		bBusy = False
		Panel1.Invalidate()
	End Sub

	Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
		' Stays blank while busy, before any rearranger exists, or when there are no pages.
		If bBusy Then Exit Sub
		If m_Rearrange Is Nothing Then Exit Sub
		If m_Rearrange.ImageBank.Count = 0 Then Exit Sub
		Dim img As Bitmap
		img = m_Rearrange.ImageBank(cmbPage.SelectedIndex)
		If img Is Nothing Then Exit Sub
		' Draws the page unscaled at the panel's top-left corner.
		e.Graphics.DrawImage(img, 0, 0)
	End Sub

	Private Sub cmbPage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPage.SelectedIndexChanged
		Panel1.Invalidate()
	End Sub

	Private Sub btnWiz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWiz.Click
		Dim dlg As frmWiz = New frmWiz
		' Passes the estimated width to the wizard, along with the main form and this preview.
		dlg.ShowDlg(objOwner, Me, EstSize.Width)
		dlg.Dispose()
	End Sub


End Class
