Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmMetilMain
	Inherits System.Windows.Forms.Form

#Region "メニュー関連処理"
	''' <summary>
	''' Keeps the recent-file lists shown under the File menu, mirrors the selected text block or
	''' line into the edit panel, and handles edits made on the page grid tabs. Recent file names
	''' are held in ArrayLists and copied into fixed arrays of nine menu items; each add moves the
	''' name to its new place and then rebuilds the menus. Page edits write back into cells of the
	''' selected gridDir row, may re-run the analyzer, and then call SetEditing, SetCellColor and
	''' SetButton in that order. Handlers return early while bLoading or bBusy is set, and
	''' ViewSelectObject sets bBusy while it fills controls.
	''' </summary>
	Private Sub AddOutputs(ByVal Filename As String, ByVal bTop As Boolean)

		' The list is created on first use, so a list that is still Nothing is treated as empty.
		If m_Outputs Is Nothing Then
			m_Outputs = New ArrayList
		End If
		' Removing an existing entry first keeps each file name in the list only once, so adding a
		' name again moves it rather than duplicating it.
		If m_Outputs.Contains(Filename) Then
			m_Outputs.Remove(Filename)
		End If
		m_Outputs.Add(Filename)

		' With bTop the appended name is rotated to the front; for example, adding B to [A,B,C]
		' gives [A,C,B] after the append, then the shift gives [A,A,C], and writing index 0 gives
		' [B,A,C]. Without bTop the newest name stays last.
		If (bTop) AndAlso (m_Outputs.Count > 1) Then
			For i As Integer = (m_Outputs.Count - 1) To 1 Step -1
				m_Outputs.Item(i) = m_Outputs.Item(i - 1)
			Next
			m_Outputs.Item(0) = Filename
		End If

		' The menu items are rebuilt from the list so labels and Tags follow the new order.
		SetFileMenu()
	End Sub
	''' <summary>
	''' Finds the output menu slot whose Tag equals Filename and moves every later slot up by one,
	''' renumbering its access key; for example, "&amp;4 x.txt" in slot 3 becomes "&amp;3 x.txt" in
	''' slot 2. Mid from the third character keeps the text after the old "&amp;N" prefix. The
	''' matching m_Outputs entry is removed at the same index, which relies on SetFileMenu filling
	''' slot i from list item i.
	''' </summary>
	Public Sub EraseMenuOutput(ByVal Filename As String)
		Dim i As Integer
		For i = 0 To 8
			If objMenuOutputs(i).Tag = Filename Then
				If i < 8 Then
					For j As Integer = i + 1 To 8
						objMenuOutputs(j - 1).Text = "&" & j.ToString & Mid(objMenuOutputs(j).Text, 3)
						objMenuOutputs(j - 1).Tag = objMenuOutputs(j).Tag
						objMenuOutputs(j - 1).Enabled = objMenuOutputs(j).Enabled
						' A slot that receives an empty Tag is hidden, and shifting stops there
						' because the slots after it are empty too; if this happens to the first
						' slot, no outputs remain and mnuFileOutputs is disabled.
						If objMenuOutputs(j - 1).Tag = "" Then
							objMenuOutputs(j - 1).Visible = False
							If j = 1 Then
								mnuFileOutputs.Enabled = False
							End If
							Exit For
						End If
					Next
				End If
				' The last slot is always hidden, because its contents have either moved up or
				' were the entry being removed; its Tag is cleared so that a later erase moves no
				' stale name up.
				objMenuOutputs(8).Visible = False
				objMenuOutputs(8).Tag = ""
				m_Outputs.RemoveAt(i)
				Exit For
			End If
		Next
	End Sub
	''' <summary>
	''' Same move-to-front bookkeeping as AddOutputs, for the project list shown under
	''' mnuFileProjects.
	''' </summary>
	Private Sub AddRelocations(ByVal Filename As String, ByVal bTop As Boolean)

		If m_Relocations Is Nothing Then
			m_Relocations = New ArrayList
		End If
		If m_Relocations.Contains(Filename) Then
			m_Relocations.Remove(Filename)
		End If
		m_Relocations.Add(Filename)

		If (bTop) AndAlso (m_Relocations.Count > 1) Then
			For i As Integer = (m_Relocations.Count - 1) To 1 Step -1
				m_Relocations.Item(i) = m_Relocations.Item(i - 1)
			Next
			m_Relocations.Item(0) = Filename
		End If

		SetFileMenu()
	End Sub
	''' <summary>
	''' Copies up to nine names from each of the four recent lists into their menu items, giving
	''' each an "&amp;N name" label and a Tag that holds the bare file name. Slots beyond a list's
	''' length and the parent menus of empty lists are left as they are.
	''' </summary>
	Private Sub SetFileMenu()
		Dim i As Integer
		Dim CheckCount As Integer
		Dim Filename As String
		If (Not m_Inputs Is Nothing) AndAlso (m_Inputs.Count > 0) Then
			mnuFileInputs.Enabled = True
			CheckCount = m_Inputs.Count - 1
			' Indexes are capped at 8, so a list of 12 names shows only its first nine, in items 0
			' to 8.
			If CheckCount > 8 Then
				CheckCount = 8
			End If
			For i = 0 To CheckCount
				Filename = m_Inputs.Item(i)
				objMenuInputs(i).Text = "&" & (i + 1).ToString("0") & " " & Filename
				objMenuInputs(i).Tag = Filename
				objMenuInputs(i).Visible = True
				objMenuInputs(i).Enabled = True

			Next
		End If

		If (Not m_ArcFiles Is Nothing) AndAlso (m_ArcFiles.Count > 0) Then
			mnuFileArcFiles.Enabled = True
			CheckCount = m_ArcFiles.Count - 1
			If CheckCount > 8 Then
				CheckCount = 8
			End If
			For i = 0 To CheckCount
				Filename = m_ArcFiles.Item(i)
				objMenuArcFiles(i).Text = "&" & (i + 1).ToString("0") & " " & Filename
				objMenuArcFiles(i).Tag = Filename
				objMenuArcFiles(i).Visible = True
				objMenuArcFiles(i).Enabled = True
			Next
		End If

		If (Not m_Outputs Is Nothing) AndAlso (m_Outputs.Count > 0) Then
			mnuFileOutputs.Enabled = True
			CheckCount = m_Outputs.Count - 1
			If CheckCount > 8 Then
				CheckCount = 8
			End If
			For i = 0 To CheckCount
				Filename = m_Outputs.Item(i)
				objMenuOutputs(i).Text = "&" & (i + 1).ToString("0") & " " & Filename
				objMenuOutputs(i).Tag = Filename
				objMenuOutputs(i).Visible = True
				objMenuOutputs(i).Enabled = True
			Next
		End If

		If (Not m_Relocations Is Nothing) AndAlso (m_Relocations.Count > 0) Then
			mnuFileProjects.Enabled = True
			CheckCount = m_Relocations.Count - 1
			If CheckCount > 8 Then
				CheckCount = 8
			End If
			For i = 0 To CheckCount
				Filename = m_Relocations.Item(i)
				objMenuProjects(i).Text = "&" & (i + 1).ToString("0") & " " & Filename
				objMenuProjects(i).Tag = Filename
				objMenuProjects(i).Visible = True
				objMenuProjects(i).Enabled = True
			Next
		End If

	End Sub
#End Region

#Region "配置関連"
	''' <summary>
	''' Returns the folder that contains the executing assembly file.
	''' </summary>
	Public Shared Function GetAppPath() As String
		Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
	End Function

	Public Sub ViewSelectObject(ByRef rObject As Object)
		' With nothing selected, the block and line controls are zeroed, disabled and cleared, and
		' the split-column checkbox is set to Indeterminate.
		If rObject Is Nothing Then
			numGroupX.Value = 0
			numGroupY.Value = 0
			numGroupW.Value = 0
			numGroupH.Value = 0

			numGroupX.Enabled = False
			numGroupY.Enabled = False
			numGroupH.Enabled = False
			numGroupW.Enabled = False
			grpGroupType.Enabled = False
			btnGroupMin.Enabled = False
			btnGroupDelete.Enabled = False
			btnRescan_Group.Enabled = False
			chkDangumi.Enabled = False
			chkDangumi.CheckState = CheckState.Indeterminate

			radGroupType_yoko.Checked = False
			radGroupType_tate.Checked = False
			radGroupType_pic.Checked = False
			radGroupType_nombre.Checked = False
			radGroupType_none.Checked = False

			grpLine.Enabled = False
			labLine.BackColor = Color.LightGray
			labRubiCount.Text = "ルビ文字数：0"
			btnLineRubiMelt.Enabled = False
			btnLineMelt.Enabled = False
			btnLineWitdh.Enabled = False
			btnLineWitdhL.Enabled = False
			btnLineWitdhR.Enabled = False
			btnLineDelete.Enabled = False
			btnLineRubiDelete.Enabled = False
			Exit Sub
		End If

		' bBusy stays set while controls are filled, so handlers that test it do not treat these
		' updates as user edits.
		bBusy = True
		' The branch is chosen by the full type name string, so it matches only when the namespace
		' is included exactly as written.
		Dim CurrentObject As String = rObject.GetType.ToString
		Select Case CurrentObject
			Case "MeTilTran.CGroup"
				Dim objGroup As CGroup
				objGroup = rObject
				Select Case objGroup.GroupStatus
					Case CGroup.eGroupStatus.Text
						' Only text blocks have a writing direction and a split-column state;
						' picture, page-number and untyped blocks leave the checkbox Indeterminate
						' and disabled.
						If objGroup.bYokogaki Then
							radGroupType_yoko.Checked = True
						Else
							radGroupType_tate.Checked = True
						End If
						If objGroup.IsDangumi = True Then
							chkDangumi.CheckState = CheckState.Checked
						Else
							chkDangumi.CheckState = CheckState.Unchecked
						End If
						chkDangumi.Enabled = True
					Case CGroup.eGroupStatus.Picture
						radGroupType_pic.Checked = True
						chkDangumi.CheckState = CheckState.Indeterminate
						chkDangumi.Enabled = False
					Case CGroup.eGroupStatus.Nombre
						radGroupType_nombre.Checked = True
						chkDangumi.CheckState = CheckState.Indeterminate
						chkDangumi.Enabled = False
					Case CGroup.eGroupStatus.None
						radGroupType_none.Checked = True
						chkDangumi.CheckState = CheckState.Indeterminate
						chkDangumi.Enabled = False
				End Select
				' SetNumericValue clamps each coordinate to the control's range before showing it.
				SetNumericValue(numGroupX, objGroup.Rect.X)
				SetNumericValue(numGroupY, objGroup.Rect.Y)
				SetNumericValue(numGroupW, objGroup.Rect.Width)
				SetNumericValue(numGroupH, objGroup.Rect.Height)
				numGroupX.Enabled = True
				numGroupY.Enabled = True
				numGroupH.Enabled = True
				numGroupW.Enabled = True

				grpGroupType.Enabled = True
				btnGroupMin.Enabled = True
				' Delete is offered only while more than one block exists on the page.
				btnGroupDelete.Enabled = (m_GroupList.Count > 1)
				btnRescan_Group.Enabled = True

				objGroup = Nothing

			Case "MeTilTran.CCompTate"

				Dim objComp As CCompTate
				objComp = rObject

				chkLineIsHead.Checked = objComp.IsHead
				chkLineIsFoot.Checked = objComp.IsFoot
				chkLineIsAddCr.Checked = objComp.IsAddCr
				chkLineIsPageHead.Checked = objComp.IsPageHead
				chkLineIsPageFoot.Checked = objComp.IsPageFoot
				chkLineIsDown.Checked = objComp.IsDown
				chkLineIsVisible.Checked = objComp.IsVisible
				chkLineIsPicture.Checked = objComp.IsPicture

				' The label colour tells visible lines from hidden ones.
				labLine.BackColor = IIf(objComp.IsVisible, Color.LightSkyBlue, Color.PaleGoldenrod)

				' Ruby characters are counted over every character of the line; both ruby buttons
				' are enabled only when the count is not zero.
				Dim cRubi As Integer = 0
				For Each objMoji As CCompMoji In objComp.MojiList
					For Each objRubi As COnceMoji In objMoji.RubiList
						cRubi += 1
					Next
				Next
				labRubiCount.Text = "ルビ文字数：" & cRubi.ToString
				btnLineRubiMelt.Enabled = (cRubi <> 0)

				btnLineRubiDelete.Enabled = (cRubi <> 0)


				' The neighbours of the selected line are looked up in the text block that
				' contains it, for use in the merge test.
				Dim bEnableMelt As Boolean = False
				Dim objPrev As CCompTate = Nothing
				Dim objNext As CCompTate = Nothing
				For Each objGroup As CGroup In m_GroupList
					Dim iIndex As Integer = -1
					If objGroup.GroupStatus = CGroup.eGroupStatus.Text Then
						If objGroup.CompTategaki.Contains(m_SelectObject) Then
							iIndex = objGroup.CompTategaki.IndexOf(m_SelectObject)
							If iIndex <> -1 Then
								If iIndex > 0 Then
									objPrev = objGroup.CompTategaki.Item(iIndex - 1)
								End If
								' When the selected line is the last in its block, there is no
								' next line.
								If iIndex >= objGroup.CompTategaki.Count - 1 Then
									Exit For
								End If
								objNext = objGroup.CompTategaki.Item(iIndex + 1)
								Exit For
							End If
						End If
					End If
				Next

				' Merging is offered when a neighbour's edge is within 5 pixels of the selected
				' line; for example, a previous line with Left 300 and a selected line with Right
				' 297 differ by 3, which enables it.
				If Not (objPrev Is Nothing) Then
					If Math.Abs(objPrev.Rect.Left - m_SelectObject.rect.right) < 5 Then
						bEnableMelt = True
					End If
				End If

				If Not (objNext Is Nothing) Then
					If Math.Abs(objNext.Rect.Right - m_SelectObject.rect.Left) < 5 Then
						bEnableMelt = True
					End If
				End If

				btnLineMelt.Enabled = bEnableMelt

				Dim bEnableWidth As Boolean = False
				Dim bEnableRubi As Boolean = False
				' Width tests run only when the estimated character width is known, that is,
				' greater than 0.
				If ((gridDir.SelectedRows.Count > 0) And (m_NovelAnalyze.EstSize.Width > 0)) Then

					' With an estimated width of 40, a line narrower than 36 that cannot merge
					' enables the width buttons, and a line wider than 44 enables both the width
					' and ruby buttons.
					If ((Not bEnableMelt) And (m_SelectObject.rect.width < m_NovelAnalyze.EstSize.Width * 0.9)) Then
						bEnableWidth = True
					End If
					If (m_SelectObject.rect.width > m_NovelAnalyze.EstSize.Width * 1.1) Then
						bEnableWidth = True
						bEnableRubi = True
					End If
				End If

				btnLineWitdh.Enabled = bEnableWidth
				btnLineWitdhL.Enabled = bEnableWidth
				btnLineWitdhR.Enabled = bEnableWidth
				btnLineRubi.Enabled = bEnableRubi

				objComp = Nothing
				btnLineDelete.Enabled = True
				grpLine.Enabled = True

		End Select

		bBusy = False
	End Sub
#End Region

	''' <summary>
	''' Clamps Value into Minimum to Maximum and writes it only when it differs from the current
	''' value, returning whether it changed; for example, -12 with Minimum 0 sets 0.
	''' </summary>
	Public Shared Function SetNumericValue(ByVal rNum As NumericUpDown, ByVal Value As Decimal) As Boolean
		If Value < rNum.Minimum Then
			Value = rNum.Minimum
		End If
		If Value > rNum.Maximum Then
			Value = rNum.Maximum
		End If
		If rNum.Value = Value Then
			Return False
		End If
		rNum.Value = Value
		Return True

	End Function
	''' <summary>
	''' Same clamping for a scroll bar, whose Value is an Integer, so the Decimal is converted when
	''' it is assigned.
	''' </summary>
	Public Shared Function SetNumericValue(ByVal rNum As HScrollBar, ByVal Value As Decimal) As Boolean
		If Value < rNum.Minimum Then
			Value = rNum.Minimum
		End If
		If Value > rNum.Maximum Then
			Value = rNum.Maximum
		End If
		If rNum.Value = Value Then
			Return False
		End If
		rNum.Value = Value
		Return True

	End Function
#Region "グリッドタブ関連処理"


	Private Sub btnPage_Click(ByVal sender As Object, _
ByVal e As System.EventArgs) Handles btnPage_Line.Click, btnPage_Group.Click, btnPage_Page.Click, pnlPage.DoubleClick
		' The sender's control name picks the tab, so renaming a control breaks its mapping;
		' double-clicking pnlPage opens the text tab.
		Select Case sender.name
			Case "btnPage_Page"
				tabEditMode.SelectedTab = TabPage_Page
			Case "btnPage_Group"
				tabEditMode.SelectedTab = TabPage_Group
			Case "btnPage_Line"
				tabEditMode.SelectedTab = TabPage_Line
			Case "pnlPage"
				tabEditMode.SelectedTab = TabPage_Text
		End Select
	End Sub

	Private Sub tabEditMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabEditMode.SelectedIndexChanged
		If bLoading Or bBusy Then
			Exit Sub
		End If
		If gridDir.SelectedRows.Count = 0 Then
			Exit Sub
		End If
		' Changing tabs drops the current selection and clears the edit panel before the preview
		' is redrawn.
		If Not m_SelectObject Is Nothing Then
			picView.Cursor = Cursors.Default
			m_SelectObject = Nothing
			m_SelectMode = eSelectMode.None
			ViewSelectObject(Nothing)
		End If
		SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
		picView.Invalidate()
		pnlView.Focus()
	End Sub

	Private Sub btnRescan_Page_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radPageType_Pic.CheckedChanged, radPageType_Yoko.CheckedChanged, radPageType_Tate.CheckedChanged, btnRescan_Page.Click
		If bLoading Or bBusy Then
			Exit Sub
		End If
		If gridDir.SelectedRows.Count = 0 Then
			Exit Sub
		End If
		' Radio buttons raise CheckedChanged when they are cleared as well as when they are set,
		' so only the newly checked one continues.
		If sender.name <> "btnRescan_Page" Then
			If CType(sender, RadioButton).Checked = False Then
				Exit Sub
			End If
		End If
		' Grid columns used here: 0 is the key into m_AnalyzeList, 2 the page type, 3 the column
		' count, 4 the page-number flag, 8 the angle, 9 the estimated size and 13 the level.
		Dim gridRow As DataGridViewRow = gridDir.SelectedRows.Item(0)
		If radPageType_Tate.Checked Then
			gridRow.Cells(CELL_TYPE).Value = "縦書"
		ElseIf radPageType_Yoko.Checked Then
			gridRow.Cells(CELL_TYPE).Value = "横書"
		ElseIf radPageType_Pic.Checked Then
			gridRow.Cells(CELL_TYPE).Value = "挿絵"
		End If
		gridRow.Cells(CELL_ANGLE).Value = numPageAngle.Value.ToString("0.00")

		m_NovelAnalyze.Level = Text2Level(gridRow.Cells(CELL_LEVEL).Value)

		Dim MergineTate, MergineYoko As Integer

		' The margin for merging blocks starts from the setting's default and is replaced by the
		' estimated width times the merge ratio once a width is known.
		MergineTate = m_Setting.分布_初期仮定文字幅
		m_NovelAnalyze.EstSize = Text2Size(CStr(gridRow.Cells(CELL_MOJI).Value))
		If m_NovelAnalyze.EstSize.Width > 0 Then
			MergineTate = m_NovelAnalyze.EstSize.Width * m_Setting.暫定_上下グループ融合割合
		End If

		SetSelectedRowChange(True, False, 0, 127, 255, False)

		' Vertical pages are regrouped directly, horizontal pages reload the role image before
		' grouping, and picture pages get a single picture block bounded by the image's minimal
		' rectangle.
		Select Case gridRow.Cells(CELL_TYPE).Value
			Case "縦書"
				m_NovelAnalyze.Analyze1_MakeGroup(MergineTate, False)
				m_GroupList = m_NovelAnalyze.GroupList
			Case "横書"
				m_NovelAnalyze.Load(m_RoleImage)
				m_NovelAnalyze.Analyze1_MakeGroup(MergineTate, True)
				m_GroupList = m_NovelAnalyze.GroupList
			Case "挿絵"
				m_GroupList.Clear()
				m_GroupList.Add(New CGroup(m_NovelAnalyze.GetMinRect(New Rectangle(0, 0, m_RoleImage.Width, m_RoleImage.Height)), CGroup.eGroupStatus.Picture))
		End Select

		' The new block list is stored under the page's key so that it stays with that row.
		m_AnalyzeList(gridRow.Cells(CELL_GROUP_CODE).Value) = m_GroupList

		gridRow.Cells(CELL_MOJI).Value = IIf(m_NovelAnalyze.EstSize.Width = 0, "-", Size2Text(m_NovelAnalyze.EstSize))

		' The page-number rectangle is scaled from working size to original size; with
		' OrignalWidth 2000 and Width 1000 the factor is 2, so (10,20,30,40) becomes
		' (20,40,60,80).
		Dim fitWidthAngle As Double = m_NovelAnalyze.OrignalWidth / m_NovelAnalyze.Width
		Dim rect As Rectangle
		Dim rorg As Rectangle = m_NovelAnalyze.GetNombreRect(m_GroupList)
		rect = New Rectangle(CType(rorg.X * fitWidthAngle, Integer), _
					   CType(rorg.Y * fitWidthAngle, Integer), _
					   CType(rorg.Width * fitWidthAngle, Integer), _
					   CType(rorg.Height * fitWidthAngle, Integer))
		' A zero width means no page number was found, shown as "-" with an empty flag cell.
		gridRow.Cells(CELL_NOMBRE).Value = IIf(rect.Width = 0, "-", Rectangle2Text(rect))
		gridRow.Cells(CELL_NOMBRE_OK).Value = IIf(rect.Width = 0, "", "あり")
		Dim linecount As Integer
		linecount = CMeTilAnalyze.GetColumnCount(m_GroupList)

		' A column count of 0 is shown as a blank cell.
		gridRow.Cells(CELL_COL).Value = IIf(linecount = 0, "", linecount.ToString)

		SetEditing(True)
		SetCellColor(gridRow)
		SetButton(True)
		SetSelectedRowChange(True, False, 0, 127, 255, True)
	End Sub

	''' <summary>
	''' Space, double quote, !, comma, $, backslash, apostrophe, &amp;, CR and LF are each
	''' overwritten in KeyChar before the text box handles the key, so the memo gets none of them as
	''' typed.
	''' </summary>
	Private Sub txtPageMemo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPageMemo.KeyPress
		If CStr(e.KeyChar) = " " Then
			e.KeyChar = ""
		End If
		If CStr(e.KeyChar) = """" Then
			e.KeyChar = ""
		End If
		If CStr(e.KeyChar) = "!" Then
			e.KeyChar = ""
		End If
		If CStr(e.KeyChar) = "," Then
			e.KeyChar = ""
		End If
		If CStr(e.KeyChar) = "$" Then
			e.KeyChar = ""
		End If
		If CStr(e.KeyChar) = "\" Then
			e.KeyChar = ""
		End If
		If CStr(e.KeyChar) = "'" Then
			e.KeyChar = ""
		End If
		If CStr(e.KeyChar) = "&" Then
			e.KeyChar = ""
		End If
		If CStr(e.KeyChar) = Chr(13) Then
			e.KeyChar = ""
		End If
		If CStr(e.KeyChar) = Chr(10) Then
			e.KeyChar = ""
		End If
	End Sub

	Private Sub txtPageMemo_GotFocus(ByVal sender As Object, _
   ByVal e As System.EventArgs) Handles txtPageMemo.GotFocus
		' bFromKeys is False only while the memo box has focus.
		bFromKeys = False
	End Sub

	Private Sub txtPageMemo_LostFocus(ByVal sender As Object, _
	 ByVal e As System.EventArgs) Handles txtPageMemo.LostFocus
		bFromKeys = True
	End Sub

	''' <summary>
	''' Every change copies the memo text into cell 5 of the selected row and marks the page as
	''' edited.
	''' </summary>
	Private Sub txtPageMemo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPageMemo.TextChanged
		If bLoading Or bBusy Then
			Exit Sub
		End If
		If gridDir.SelectedRows.Count = 0 Then
			Exit Sub
		End If
		Dim gridRow As DataGridViewRow = gridDir.SelectedRows.Item(0)
		gridRow.Cells(CELL_MEMO).Value = sender.text
		SetEditing(True)
		SetCellColor(gridRow)
		SetButton(True)

	End Sub

	Private Sub btnGroupAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGroupAdd.Click
		If bLoading Or bBusy Then
			Exit Sub
		End If
		If gridDir.SelectedRows.Count = 0 Then
			Exit Sub
		End If
		Dim objGroup As CGroup
		' The new block is 100 by 100 and centred on m_Size; for an 800 by 1200 page it starts at
		' (350,550).
		Dim rect As New Rectangle(CType((m_Size.Width / 2) - 50, Integer), _
								 CType((m_Size.Height / 2) - 50, Integer), _
								 100, _
								 100)
		objGroup = New CGroup(rect, CGroup.eGroupStatus.None)
		m_GroupList.Add(objGroup)
		' The list is re-sorted in the analyzer's reading direction so the new block takes its
		' place in order, and it becomes the selection.
		CMeTilAnalyze.SortGroupList(m_GroupList, m_NovelAnalyze.isYokogaki)
		m_SelectObject = objGroup
		m_SelectMode = eSelectMode.None

		SetSelectedRowChange(False, False, 0, 127, 255, True)
		ViewSelectObject(m_SelectObject)
		SetEditing(True)
		SetButton(True)
	End Sub

	Private Sub btnGroupDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGroupDelete.Click
		If bLoading Or bBusy Then
			Exit Sub
		End If
		If gridDir.SelectedRows.Count = 0 Then
			Exit Sub
		End If
		If m_SelectObject Is Nothing Then
			Exit Sub
		End If
		If m_GroupList.Contains(m_SelectObject) Then
			' DefaultButton2 makes No the default answer, so pressing Enter cancels the deletion.
			If MsgBox("選択したグループを削除します。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.No Then
				Exit Sub
			End If
			m_GroupList.Remove(m_SelectObject)

			' The page-number cells (mark and area) are recomputed because the deleted block may
			' have been the page number.
			Dim nombre As Rectangle = m_NovelAnalyze.GetNombreRect(m_GroupList)
			With gridDir.SelectedRows.Item(0)
				.Cells(CELL_NOMBRE).Value = IIf(nombre.Width = 0, "-", Rectangle2Text(nombre))
				.Cells(CELL_NOMBRE_OK).Value = IIf(nombre.Width = 0, "", "あり")
				SetCellColor(gridDir.SelectedRows.Item(0))
			End With

			SetSelectedRowChange(True, False, 0, 127, 255, True)
			ViewSelectObject(Nothing)
			SetEditing(True)
			SetButton(True)
		End If

	End Sub
	''' <summary>
	''' Shrinks the selected object's rectangle to the minimal one from GetMinRect and then rescans
	''' its block through the same handler as the Rescan button.
	''' </summary>
	Private Sub brnGroupMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGroupMin.Click

		If bLoading Or bBusy Then
			Exit Sub
		End If
		If gridDir.SelectedRows.Count = 0 Then
			Exit Sub
		End If
		If m_SelectObject Is Nothing Then
			Exit Sub
		End If

		Dim gridRow As DataGridViewRow = gridDir.SelectedRows.Item(0)
		m_SelectObject.rect = m_NovelAnalyze.GetMinRect(m_SelectObject.rect)

		btnRescan_Group_Click(sender, e)
	End Sub
#End Region

End Class
