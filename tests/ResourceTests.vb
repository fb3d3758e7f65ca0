''' <summary>
''' The images and icons that the forms' designer code reads at construction: My.Resources and the
''' forms' own .resx (ComponentResourceManager). A missing one throws before a form can open.
''' </summary>
Public Class ResourceTests
    <Theory>
    <InlineData("MeTilTran.frmMetilMain", "$this.Icon")>
    <InlineData("MeTilTran.frmMetilMain", "btnToolOption.Image")>
    <InlineData("MeTilTran.frmSetting", "$this.Icon")>
    Public Sub FormResxEntriesLoad(ByVal baseName As String, ByVal key As String)
        Dim obj As Object = New Resources.ResourceManager(baseName, GetType(CLevel).Assembly).GetObject(key)
        Assert.True(TypeOf obj Is Icon OrElse TypeOf obj Is Bitmap)
    End Sub

    <Fact>
    Public Sub HelpWindowShowsTheUsageText()
        Using frm As New frmHelp
            Dim txt As String = frm.Controls(0).Text
            Assert.Contains("再配置", txt)
            Assert.Contains(vbCrLf, txt)
        End Using
    End Sub
End Class
