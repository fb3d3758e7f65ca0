''' <summary>
''' Version window of the help menu: the program's name and the version of the running assembly.
''' </summary>
Public Class frmAboutBox

    Private Sub frmAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        labProductName.Text = My.Application.Info.ProductName
        labVersion.Text = "バージョン " & My.Application.Info.Version.ToString
    End Sub

End Class
