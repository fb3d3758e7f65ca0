Public Class frmSetting
	Public m_Setting As CMeTilSetting
	''' <summary>
	''' Puts the given settings object in the grid, which edits it in place. On OK it returns
	''' m_Setting, which is a different object if the user loaded a file. On cancel it returns
	''' Nothing, but any grid edits remain on the object that was passed in.
	''' </summary>
	Public Function ShowDlg(ByVal rCNovelSetting As CMeTilSetting) As CMeTilSetting
		m_Setting = rCNovelSetting
		PropertyGrid1.SelectedObject = m_Setting
		If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
			Return Me.m_Setting
		Else
			Return Nothing
		End If
	End Function

	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
		Dim SFD As SaveFileDialog = New SaveFileDialog
		SFD.FileName = "*.xml"
		SFD.Filter = "設定ファイル(*.xml)|*.xml"
		If SFD.ShowDialog = DialogResult.OK Then
			' ChangeExtension makes the saved name end in .xml whatever the user typed, so "a.txt"
			' is written as "a.xml".
			CMeTilSetting.SaveXml(m_Setting, IO.Path.ChangeExtension(SFD.FileName, "xml"))
		End If
		SFD.Dispose()
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Dim ODF As OpenFileDialog = New OpenFileDialog
		ODF.FileName = "*.xml"
		ODF.Filter = "設定ファイル(*.xml)|*.xml"
		If ODF.ShowDialog = DialogResult.OK Then
			' Replaces m_Setting rather than copying into it, so OK returns the loaded object and
			' the caller's original object is left unchanged.
			m_Setting = CMeTilSetting.LoadXml(ODF.FileName)
			PropertyGrid1.SelectedObject = m_Setting
		End If
		ODF.Dispose()
	End Sub


End Class
