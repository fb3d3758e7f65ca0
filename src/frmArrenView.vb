''' <summary>
''' Shows the pages that SetConvCiNonome laid out, one at a time: the page list holds "i/N" entries
''' whose index is the index in the CiNonome's Pages, and the chosen page is rendered through
''' CPageInfo.GetPageImage.
''' </summary>
Public Class frmArrenView
    Private objOwner As frmMetilMain
    Private m_Nonome As CiNonome

    Public Sub ShowDlg(ByRef rOwner As frmMetilMain, ByRef rNonome As CiNonome)
        Dim i As Integer
        objOwner = rOwner
        m_Nonome = rNonome
        With cmbPage
            .Items.Clear()
            For i = 1 To m_Nonome.Pages.Count
                .Items.Add(i.ToString + "/" + m_Nonome.Pages.Count.ToString)
            Next
            If .Items.Count > 0 Then .SelectedIndex = 0
        End With
        Me.ShowDialog(objOwner)
    End Sub

    ''' <summary>
    ''' Each page is rendered when chosen; the page shown before is disposed.
    ''' </summary>
    Private Sub cmbPage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPage.SelectedIndexChanged
        Dim oldImage As Image = picPage.Image
        ' A 32-bit copy is shown: Mono's PictureBox shows no 24-bit bitmap.
        Dim page As Bitmap = CType(m_Nonome.Pages(cmbPage.SelectedIndex), CiNonome.CPageInfo).GetPageImage()
        picPage.Image = New Bitmap(page)
        page.Dispose()
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

End Class
