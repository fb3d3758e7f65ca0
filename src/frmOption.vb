Public Class frmOption
    Public m_Option As CMeTilOption     '各種設定

    ''' <summary>
    ''' The grid edits the passed object itself, so OK returns that same instance, while Cancel
    ''' returns Nothing.
    ''' </summary>
    Public Function ShowDlg(ByVal rComicOption As CMeTilOption) As CMeTilOption
        m_Option = rComicOption
        PropertyGrid1.SelectedObject = m_Option

        If ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return m_Option
        End If
        Return Nothing
    End Function
End Class
