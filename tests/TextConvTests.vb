''' <summary>
''' CTextConv: the title and author the main form takes from the input name, and the document
''' dialog's bracket, reading and romaji buttons.
''' </summary>
Public Class TextConvTests
    ''' <summary>
    ''' With bVolume True a trailing "(上)" or "第01巻" survives; with False the "(上)" is dropped,
    ''' while leading "(...)" and "[...]" groups and a trailing 【...】 go in every case shown.
    ''' </summary>
    <Theory>
    <InlineData("(一般小説) [夏目漱石] 吾輩は猫である", True, "吾輩は猫である")>
    <InlineData("[夏目漱石] 吾輩は猫である 【完全版】", False, "吾輩は猫である")>
    <InlineData("[夏目漱石] 吾輩は猫である (上)", True, "吾輩は猫である (上)")>
    <InlineData("[夏目漱石] 吾輩は猫である (上)", False, "吾輩は猫である")>
    <InlineData("吾輩は猫である 第01巻", True, "吾輩は猫である 第01巻")>
    Public Sub TrimKakkoRemovesBracketsAndKeepsVolumesWhenAsked(ByVal title As String, ByVal bVolume As Boolean, ByVal expected As String)
        Assert.Equal(expected, CTextConv.TrimKakko(title, bVolume))
    End Sub

    <Theory>
    <InlineData("(一般小説) [夏目漱石] 吾輩は猫である", "[", "]", "夏目漱石")>
    <InlineData("吾輩は猫である", "[", "]", "")>
    <InlineData("吾輩は猫である [夏目漱石", "[", "]", "")>
    Public Sub GetKakkoValueTakesTextBetweenTheMarks(ByVal title As String, ByVal s As String, ByVal e As String, ByVal expected As String)
        Assert.Equal(expected, CTextConv.GetKakkoValue(title, s, e))
    End Sub

    <Fact>
    Public Sub KanjiTitleGetsItsReadingAndRomaji()
        ' The third argument True expects katakana here, while False on the next line expects
        ' hiragana.
        Assert.Equal("ワガハイハネコデアル", CTextConv.Kanji2Yomi(IntPtr.Zero, "吾輩は猫である", True))
        Assert.Equal("なつめそうせき", CTextConv.Kanji2Yomi(IntPtr.Zero, "夏目漱石", False))
        ' Romaji comes out lowercase with no spaces, and は is written as "ha".
        Assert.Equal("wagahaihanekodearu", CTextConv.Kanji2Roma(IntPtr.Zero, "吾輩は猫である"))
    End Sub
End Class
