''' <summary>
''' The images and icons that the forms' designer code reads at construction: My.Resources and the
''' forms' own .resx (ComponentResourceManager). A missing one throws before a form can open.
''' </summary>
Public Class ResourceTests
    <Fact>
    Public Sub EveryMyResourcesImageLoads()
        Dim t As Type = GetType(CLevel).Assembly.GetType("MeTilTran.My.Resources.Resources")
        Dim props = t.GetProperties(Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).Where(Function(p) p.PropertyType Is GetType(Bitmap)).ToList()
        Assert.Equal(30, props.Count)
        For Each p In props
            Assert.IsType(Of Bitmap)(p.GetValue(Nothing))
        Next
    End Sub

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
