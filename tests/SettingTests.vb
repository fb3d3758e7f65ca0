''' <summary>
''' CMeTilSetting.SaveXml / LoadXml: the path of frmSetting's save and load buttons and of default.xml;
''' and CMeTilOption through XmlSerializer.
''' </summary>
Public Class SettingTests
    ''' <summary>
    ''' Round trip: SaveXml writes s to a file and LoadXml builds a new instance from it, so each
    ''' assert shows one field surviving the write and the read.
    ''' </summary>
    <Fact>
    Public Sub SavedValuesComeBackFromLoadXml()
        Dim s As New CMeTilSetting
        s._分布_初期仮定文字幅 = 37
        s._分布_ルビ幅下限 = 0.25F
        s._分布_字間微調整 = True
        s._ノンブル種類 = CMeTilSetting.eノンブル種類.左右上
        s._出力画像サイズ = New Size(600, 800)
        ' e色深度 has no member 0, which the serializer refuses: the program's settings hold a depth.
        s._出力画像色深度 = CMeTilSetting.e色深度.C4bit
        s._カラーページ_色深度 = CMeTilSetting.e色深度.C24bit
        s._挿絵ページ_色深度 = CMeTilSetting.e色深度.C8bit
        s._本文ページ_色深度 = CMeTilSetting.e色深度.C1bit
        ' A GUID in the name keeps runs apart, and the Finally deletes the file even when an
        ' assert fails.
        Dim fn As String = Path.Combine(Path.GetTempPath(), "metil_setting_" & Guid.NewGuid.ToString & ".xml")
        Try
            CMeTilSetting.SaveXml(s, fn)
            Dim r As CMeTilSetting = CMeTilSetting.LoadXml(fn)
            Assert.NotNull(r)
            Assert.Equal(37, r._分布_初期仮定文字幅)
            ' 0.25 is exact in binary, so exact equality holds after the value goes through text.
            Assert.Equal(0.25F, r._分布_ルビ幅下限)
            Assert.True(r._分布_字間微調整)
            Assert.Equal(CMeTilSetting.eノンブル種類.左右上, r._ノンブル種類)
            Assert.Equal(New Size(600, 800), r._出力画像サイズ)
            Assert.Equal(CMeTilSetting.e色深度.C4bit, r._出力画像色深度)
        Finally
            File.Delete(fn)
        End Try
    End Sub

    <Fact>
    Public Sub LoadXmlOfMissingOrBrokenFileGivesNothing()
        Dim fn As String = Path.Combine(Path.GetTempPath(), "metil_setting_" & Guid.NewGuid.ToString & ".xml")
        Assert.Null(CMeTilSetting.LoadXml(fn))
        ' どこか names no member of eノンブル種類, so reading this well-formed XML fails, and LoadXml must
        ' give Nothing here too.
        File.WriteAllText(fn, "<CMeTilSetting><_ノンブル種類>どこか</_ノンブル種類></CMeTilSetting>")
        Try
            Assert.Null(CMeTilSetting.LoadXml(fn))
        Finally
            File.Delete(fn)
        End Try
    End Sub

    ''' <summary>
    ''' CMeTilOption through XmlSerializer, as its summary describes: colours and the list font come back.
    ''' </summary>
    <Fact>
    Public Sub OptionsComeBackThroughXmlSerializer()
        Dim o As New CMeTilOption
        o.背景色 = Color.FromArgb(255, 10, 20, 30)
        ' An alpha of &H40 checks that the alpha channel comes back, not only red, green and blue.
        o.グリッド色 = Color.FromArgb(&H40, 1, 2, 3)
        o.リスト表示フォント = New Font(FontFamily.GenericSansSerif, 12.0F, FontStyle.Bold)
        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(CMeTilOption))
        Dim sw As New StringWriter
        xs.Serialize(sw, o)
        Dim r As CMeTilOption = xs.Deserialize(New StringReader(sw.ToString))
        ' Compared by ToArgb because Color equality also weighs the name and known-colour state,
        ' which a read-back colour need not share.
        Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb, r.背景色.ToArgb)
        Assert.Equal(Color.FromArgb(&H40, 1, 2, 3).ToArgb, r.グリッド色.ToArgb)
        ' 中心色 is left at its default, so an unset colour is checked as well.
        Assert.Equal(o.中心色.ToArgb, r.中心色.ToArgb)
        Assert.Equal(o.リスト表示フォント.Name, r.リスト表示フォント.Name)
        Assert.Equal(12.0F, r.リスト表示フォント.Size)
        Assert.True(r.リスト表示フォント.Bold)
    End Sub
End Class
