Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class frmMetilMain
	Inherits System.Windows.Forms.Form

#Region "「モジュールレベルの宣言」フォームロード～クローズ"
	''' <summary>
	''' Runs once when the form loads, and the order of steps matters. It resets the document info,
	''' fills the four nine-slot menu arrays, sets up the preview picture, and loads settings from
	''' default.xml and then default.ini. Only after both loads does it apply the stored scan mode,
	''' nombre mode and list font to the controls, so those controls show whatever the loads left.
	''' </summary>
	Private Sub frmMetilMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		' These fixed values overwrite DOC_DocInfo on every start, so anything stored there before
		' the form loads does not survive.
		DOC_DocInfo.Category1 = "personal"
		DOC_DocInfo.Category2 = ""
		DOC_DocInfo.Category3 = ""
		DOC_DocInfo.Classification = "novel"
		DOC_DocInfo.Version = "1.0"

		Me.pnlPage.BringToFront()

		' Each array maps slot 0–8 to one of nine menu items. The arrays must have at least nine
		' elements, or these assignments throw IndexOutOfRangeException.
		objMenuInputs(0) = Me.mnuFileInput1
		objMenuInputs(1) = Me.mnuFileInput2
		objMenuInputs(2) = Me.mnuFileInput3
		objMenuInputs(3) = Me.mnuFileInput4
		objMenuInputs(4) = Me.mnuFileInput5
		objMenuInputs(5) = Me.mnuFileInput6
		objMenuInputs(6) = Me.mnuFileInput7
		objMenuInputs(7) = Me.mnuFileInput8
		objMenuInputs(8) = Me.mnuFileInput9
		objMenuArcFiles(0) = Me.mnuFileArc1
		objMenuArcFiles(1) = Me.mnuFileArc2
		objMenuArcFiles(2) = Me.mnuFileArc3
		objMenuArcFiles(3) = Me.mnuFileArc4
		objMenuArcFiles(4) = Me.mnuFileArc5
		objMenuArcFiles(5) = Me.mnuFileArc6
		objMenuArcFiles(6) = Me.mnuFileArc7
		objMenuArcFiles(7) = Me.mnuFileArc8
		objMenuArcFiles(8) = Me.mnuFileArc9
		objMenuOutputs(0) = Me.mnuFileOutput1
		objMenuOutputs(1) = Me.mnuFileOutput2
		objMenuOutputs(2) = Me.mnuFileOutput3
		objMenuOutputs(3) = Me.mnuFileOutput4
		objMenuOutputs(4) = Me.mnuFileOutput5
		objMenuOutputs(5) = Me.mnuFileOutput6
		objMenuOutputs(6) = Me.mnuFileOutput7
		objMenuOutputs(7) = Me.mnuFileOutput8
		objMenuOutputs(8) = Me.mnuFileOutput9
		objMenuProjects(0) = Me.mnuFileProject1
		objMenuProjects(1) = Me.mnuFileProject2
		objMenuProjects(2) = Me.mnuFileProject3
		objMenuProjects(3) = Me.mnuFileProject4
		objMenuProjects(4) = Me.mnuFileProject5
		objMenuProjects(5) = Me.mnuFileProject6
		objMenuProjects(6) = Me.mnuFileProject7
		objMenuProjects(7) = Me.mnuFileProject8
		objMenuProjects(8) = Me.mnuFileProject9

		' With AutoSize, picView takes the size of its image and sits at the panel's origin.
		' AutoScroll on pnlView is switched off, so the panel does not add scroll bars when the
		' picture grows past it.
		Me.picView.Location = New Point(0, 0)
		Me.picView.SizeMode = PictureBoxSizeMode.AutoSize
		Me.pnlView.AutoScroll = False
		Me.picView.AllowDrop = True

		' If LoadXml returns Nothing, a fresh CMeTilSetting is used instead. This means m_Setting
		' is never Nothing once this step finishes, which the SelectedIndex line below depends on.
		Dim objSetting As CMeTilSetting = CMeTilSetting.LoadXml(GetAppPath() & "\default.xml")
		If objSetting Is Nothing Then
			m_Setting = New CMeTilSetting()
		Else
			m_Setting = objSetting
		End If
		LoadINI(GetAppPath() & "\default.ini")

		' Keeps the title set in the designer, read before any other change to Me.Text.
		m_Title = Me.Text

		Me.ToolTip1.SetToolTip(Me.btnInput, "[Ctrl+I] 入力フォルダを設定します。")
		Me.ToolTip1.SetToolTip(Me.btnOutput, "[Ctrl+U] 出力フォルダを設定します。")
		Me.ToolTip1.SetToolTip(Me.btnConv, "[Ctrl+C] 画像を再配置してフォルダに出力します。")

		' Setting SelectedIndex to a value outside the combo box's item range throws
		' ArgumentOutOfRangeException. The stored values must therefore match the number of items.
		Me.cmbScanMode.SelectedIndex = m_Option.優先タイプ
		Me.cmbNombreMode.SelectedIndex = m_Setting.ノンブル種類
		Me.SplitContainer1.Font = m_Option.リスト表示フォント

	End Sub

	''' <summary>
	''' Every close request is cancelled here, and the work is handed to mnuFileExit_Click. That
	''' handler gets Nothing as its event args, so it must not read e.
	''' </summary>
	Private Sub frmMetilMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		mnuFileExit_Click(sender, Nothing)
		e.Cancel = True
	End Sub

#End Region

#Region "「モジュールレベルの宣言」メニュー"
	''' <summary>
	''' The dialog is modal and is disposed right after it closes, because ShowDialog does not
	''' dispose the form itself.
	''' </summary>
	Private Sub mnuHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpIndex.Click
		Dim frm As New frmHelp
		frm.ShowDialog(Me)
		frm.Dispose()
	End Sub

	Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
		Dim frm As New frmAboutBox
		frm.ShowDialog(Me)
		frm.Dispose()
	End Sub

	''' <summary>
	''' Handles both the menu item and the toolbar button. After the settings dialog, the preview is
	''' rebuilt from the current source, role and black-and-white images and the group list, using
	''' the chosen preview interpolation. Invalidate then forces picView to repaint, and focus
	''' returns to pnlView.
	''' </summary>
	Private Sub mnuToolSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolSetting.Click, btnToolSetting.Click
		ChangeSetting()
		SetPreview(m_SrcImage, _
				   m_RoleImage, _
				   m_BWImage, _
				   m_GroupList, _
				   m_Option.プレビュー補間法)
		Me.picView.Invalidate()
		Me.pnlView.Focus()
	End Sub

	''' <summary>
	''' Works like the settings handler, but the list font is reapplied before the preview is
	''' rebuilt, because the options dialog may have changed it.
	''' </summary>
	Private Sub mnuToolOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolOption.Click, btnToolOption.Click
		ChangeOption()
		Me.SplitContainer1.Font = m_Option.リスト表示フォント
		SetPreview(m_SrcImage, _
				   m_RoleImage, _
				   m_BWImage, _
				   m_GroupList, _
				   m_Option.プレビュー補間法)
		Me.picView.Invalidate()
		Me.pnlView.Focus()
	End Sub

#End Region

#Region "「Functions...」設定共通"
	Public Sub SetSetting()

		With m_Setting
		End With

	End Sub

#End Region

End Class
