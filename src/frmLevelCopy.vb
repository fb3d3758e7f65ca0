''' <summary>
''' Copies one black/gray/white level setting into a chosen span of the owner's page grid. ShowDlg
''' loads the three spinners from the given level and fills both range combos from the grid's
''' page-name column. The spinner and range handlers keep black below gray below white and start no
''' later than end. btnConv_Click rebuilds the owner's whole grid table, writing the level text into
''' column 13 of rows in range that pass the odd/even and type filters. bBusy mutes the handlers
''' while values are set from code.
''' </summary>
Public Class frmLevelCopy
	''' <summary>
	''' Starts True so the ValueChanged events raised while the designer sets spinner values exit
	''' before m_Level, still Nothing, is read.
	''' </summary>
	Private bBusy As Boolean = True
	Private objOwner As frmMetilMain
	Private m_Level As CLevel
	Public Function ShowDlg(ByRef rOwner As frmMetilMain, ByVal Level As CLevel) As Boolean
		bBusy = True
		objOwner = rOwner
		' The handlers edit m_Level and the copy writes it, so the level text always matches the
		' spinners.
		m_Level = Level.Clone
		'   レベル調節値コントロールを設定
		frmMetilMain.SetNumericValue(numLevelMin, Level.Black)
		frmMetilMain.SetNumericValue(numLevelHalf, Level.Gray)
		frmMetilMain.SetNumericValue(numLevelMax, Level.White)
		'   全ページコピー用のリストボックスを設定
		SetPagelist(cmbStart, rOwner.gridDir)
		' Needs at least one grid row, since selecting index 0 of an empty list throws.
		cmbStart.SelectedIndex = 0
		SetPagelist(cmbEnd, rOwner.gridDir)
		cmbEnd.SelectedIndex = cmbEnd.Items.Count - 1
		' 奇数偶数
		cmbPageMode.SelectedIndex = 0
		cmbPageType.SelectedIndex = 0
		' Cleared only after every control is set, so the range handlers do not reorder the
		' defaults.
		bBusy = False
		Return (ShowDialog(rOwner) = System.Windows.Forms.DialogResult.OK)
	End Function
	''' <summary>
	''' Item i is row i's column 1, so a combo index can be compared directly with a grid row index.
	''' </summary>
	Public Sub SetPagelist(ByRef rCmb As ComboBox, ByRef rGrid As DataGridView)
		Dim i As Integer
		Dim strItem As String
		rCmb.Items.Clear()
		For i = 0 To rGrid.Rows.Count - 1
			strItem = rGrid.Rows(i).Cells(frmMetilMain.CELL_FILE).Value
			rCmb.Items.Add(strItem)
		Next
	End Sub
	''' <summary>
	''' Checking "all pages" resets the range to first through last page and locks both combos.
	''' </summary>
	Private Sub radAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radAll.CheckedChanged
		If radAll.Checked Then
			If cmbStart.Items.Count > 0 Then
				cmbStart.SelectedIndex = 0
			End If
			If cmbEnd.Items.Count > 0 Then
				cmbEnd.SelectedIndex = cmbEnd.Items.Count() - 1
			End If
			cmbStart.Enabled = False
			cmbEnd.Enabled = False
		Else
			cmbStart.Enabled = True
			cmbEnd.Enabled = True
		End If
	End Sub
	''' <summary>
	''' Dragging start past end pulls end along with it.
	''' </summary>
	Private Sub cmbStart_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStart.SelectedIndexChanged
		If bBusy Then Exit Sub
		If cmbEnd.SelectedIndex < cmbStart.SelectedIndex Then
			cmbEnd.SelectedIndex = cmbStart.SelectedIndex
		End If
	End Sub
	''' <summary>
	''' Dragging end before start pulls start back to it.
	''' </summary>
	Private Sub cmbEnd_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEnd.SelectedIndexChanged
		If bBusy Then Exit Sub
		If cmbStart.SelectedIndex > cmbEnd.SelectedIndex Then
			cmbStart.SelectedIndex = cmbEnd.SelectedIndex
		End If
	End Sub
	''' <summary>
	''' bBusy stops each programmatic SetNumericValue from re-entering this handler.
	''' </summary>
	Private Sub numLevel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numLevelMin.ValueChanged, numLevelHalf.ValueChanged, numLevelMax.ValueChanged
		If bBusy Then Exit Sub
		bBusy = True

		Dim fWork As Single
		Dim fWork1 As Single
		Select Case sender.name
			Case "numLevelMin"
				' Gray keeps its former fraction of the black-to-white span: with 0/127/255 the
				' fraction is about 0.498, so raising black to 50 moves gray to about 50 + 205 ×
				' 0.498 ≈ 152.
				fWork = CSng((m_Level.Gray - m_Level.Black)) / CSng((m_Level.White - m_Level.Black))
				' A gap of two leaves room for a gray strictly between.
				If numLevelMax.Value < (numLevelMin.Value + 2) Then
					frmMetilMain.SetNumericValue(numLevelMax, (numLevelMin.Value + 2))
				End If
				frmMetilMain.SetNumericValue(numLevelHalf, (Convert.ToSingle(numLevelMin.Value) + Convert.ToSingle(numLevelMax.Value - numLevelMin.Value) * fWork))
			Case "numLevelHalf"
				' Moving gray directly uses no fraction; it only pushes black and white one step
				' outward.
				If numLevelMax.Value < (numLevelHalf.Value + 1) Then
					frmMetilMain.SetNumericValue(numLevelMax, (numLevelHalf.Value + 1))
				End If
				If numLevelMin.Value > (numLevelHalf.Value - 1) Then
					frmMetilMain.SetNumericValue(numLevelMin, (numLevelHalf.Value - 1))
				End If
			Case "numLevelMax"
				fWork1 = CSng((m_Level.Gray - m_Level.Black)) / CSng((m_Level.White - m_Level.Black))
				If numLevelMin.Value > (numLevelMax.Value - 2) Then
					frmMetilMain.SetNumericValue(numLevelMin, (numLevelMax.Value - 2))
				End If
				frmMetilMain.SetNumericValue(numLevelHalf, (Convert.ToSingle(numLevelMin.Value) + Convert.ToSingle(numLevelMax.Value - numLevelMin.Value) * fWork1))
		End Select
		' Stored after the adjustments, so the next fraction comes from these values.
		m_Level.Black = Convert.ToInt32(numLevelMin.Value)
		m_Level.Gray = Convert.ToInt32(numLevelHalf.Value)
		m_Level.White = Convert.ToInt32(numLevelMax.Value)

		bBusy = False
	End Sub
	Private Sub btnConv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConv.Click
		Me.Cursor = Cursors.WaitCursor
		GroupBox1.Enabled = False
		btnConv.Enabled = False
		btnCancel.Enabled = False

		numLevelMin.Enabled = False
		numLevelHalf.Enabled = False
		numLevelMax.Enabled = False

		Dim strLevel As Object = frmMetilMain.Level2Text(m_Level)
		Dim tblGrid As DataTable = objOwner.CreateGridTable
		Dim strRow(frmMetilMain.CELL_MAX) As String
		With objOwner.gridDir
			ProgressBar1.Value = 0
			ProgressBar1.Maximum = .Rows.Count

			For i As Integer = 0 To .Rows.Count - 1
				Dim drv As DataGridViewRow = .Rows(i)
				For j As Integer = 0 To frmMetilMain.CELL_MAX
					strRow(j) = drv.Cells(j).Value
				Next j

				' The range check is skipped for nothing else: rows outside it are still copied
				' unchanged.
				If (cmbStart.SelectedIndex <= i And i <= cmbEnd.SelectedIndex) Then
					Dim lNum As Long = CMeTilAnalyze.GetFileNumber(strRow(frmMetilMain.CELL_FILE))
					' 範囲が’全体’あるいは奇偶と一致している時
					Dim bPageMode As Boolean
					If cmbPageMode.SelectedIndex <> 0 Then
						' Index 1 picks even numbers (remainder 0), index 2 odd (remainder 1);
						' page 7 with index 2 gives 7 Mod 2 = 1 = 2 − 1, a match.
						If lNum Mod 2 = cmbPageMode.SelectedIndex - 1 Then
							bPageMode = True
						Else
							bPageMode = False
						End If
					Else
						bPageMode = True
					End If
					' 範囲が’全体’あるいはページタイプと一致している時
					Dim bPageType As Boolean
					If cmbPageType.SelectedIndex <> 0 Then
						' The type cell must hold exactly the combo's label text to match.
						If strRow(frmMetilMain.CELL_TYPE) = cmbPageType.Text Then
							bPageType = True
						Else
							bPageType = False
						End If
					Else
						bPageType = True
					End If
					If bPageMode And bPageType Then
						strRow(frmMetilMain.CELL_LEVEL) = strLevel
					End If
				End If
				' Every row is added, because the table replaces the grid's entire contents.
				tblGrid.Rows.Add(strRow)
				ProgressBar1.Value += 1
			Next i
		End With

		'-------------------------------------------------------------------------------
		objOwner.bBusy = True			' インジケータの更新を抑制
		' Needs a selected row; its index is restored after rebinding since row count and order
		' are unchanged.
		Dim iRow As Integer = objOwner.gridDir.SelectedRows(0).Index
		With objOwner.gridDir
			.SuspendLayout()
			.DataSource = Nothing
			.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
			.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
		End With
		objOwner.BindGridTable(tblGrid)		' grid描画
		objOwner.SetCellColor(False)
		With objOwner.gridDir
			.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
			.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
			.ResumeLayout(True)
		End With
		objOwner.bBusy = False
		objOwner.gridDir.CurrentCell = objOwner.gridDir.Rows(iRow).Cells(frmMetilMain.CELL_FILE)

		' Redraws the preview and marks the document edited.
		objOwner.SetSelectedRowChange(True, False, 0, 127, 255, True)	' プレビューの更新
		objOwner.pnlView.Invalidate()
		objOwner.SetEditing(True)							' 編集インジケータの更新
		objOwner.SetButton(True)							' ボタンの状態を更新
		'-------------------------------------------------------------------------------

		Me.Cursor = Cursors.Default
		ProgressBar1.Value = 0

		GroupBox1.Enabled = True
		btnConv.Enabled = True
		btnCancel.Enabled = True
		numLevelMin.Enabled = True
		numLevelHalf.Enabled = True
		numLevelMax.Enabled = True
	End Sub
End Class
