''' <summary>
''' The archiver stand-in Arc: what CImage2Doc writes (Compress for zip, CompressMem for lzh) and
''' what the main form and CiNonome read (OpenArchive, GetFileList, GetArchiveMem).
''' </summary>
Public Class ArcTests
    Private Shared Function Entries(ByVal mode As Arc.eArcMode, ByVal arcFile As String) As List(Of String)
        Dim h As Integer = Arc.OpenArchive(mode, IntPtr.Zero, arcFile, 0)
        Assert.NotEqual(0, h)
        Return Arc.GetFileList(h).Select(Function(f) f.Path & "|" & f.Filename & "|" & f.Size).ToList
    End Function

    Private Shared Function Lines(ByVal head As String) As Byte()
        Return Text.Encoding.ASCII.GetBytes(String.Concat(Enumerable.Range(1, 60).Select(Function(i) head & "MeTilTran fixture line " & i.ToString("000") & vbLf)))
    End Function

    <Theory>
    <InlineData("9")>
    <InlineData("0")>
    Public Sub ZipWrittenByCompressReadsBackByteForByte(ByVal level As String)
        TestFiles.InTempDir(
            Sub(d)
                Dim arcFile As String = Path.Combine(d, "book.zip")
                Dim pages As New Dictionary(Of String, Byte()) From {{"00001.jpg", Lines("")}, {"00002_第一章.png", Lines("two ")}}
                For Each p In pages
                    Dim src As String = Path.Combine(d, p.Key)
                    File.WriteAllBytes(src, p.Value)
                    Assert.Equal(0, Arc.Compress(Arc.eArcMode.Zip, IntPtr.Zero, "-u -D -j -q -" & level & " """ & arcFile & """ """ & src & """", Nothing, 0))
                Next
                Assert.Equal({"|00001.jpg|1620", "|00002_第一章.png|1860"}, Entries(Arc.eArcMode.Zip, arcFile))
                ' Level 0 stores (the archive outgrows the 3480 bytes of data); 9 deflates.
                Assert.Equal(level = "0", New FileInfo(arcFile).Length > 3480)
                For Each p In pages
                    Assert.Equal(p.Value, Arc.GetArchiveMem(Arc.eArcMode.Zip, 0, arcFile, "", p.Key, 0, False))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub LzhWrittenByCompressMemReadsBackAndPassesLhasa()
        TestFiles.InTempDir(
            Sub(d)
                Dim arcFile As String = Path.Combine(d, "book.lzh")
                Dim pages As New Dictionary(Of String, Byte()) From {{"00001.jpg", Lines("")}, {"00002_第一章.png", Lines("two ")}}
                For Each p In pages
                    Assert.Equal(0, Arc.CompressMem(Arc.eArcMode.Lha, IntPtr.Zero, "-n -jm2 """ & arcFile & """ """ & p.Key & """", p.Value, p.Value.Length, 0, 0, 0))
                Next
                Assert.Equal({"|00001.jpg|1620", "|00002_第一章.png|1860"}, Entries(Arc.eArcMode.Lha, arcFile))
                For Each p In pages
                    Assert.Equal(p.Value, Arc.GetArchiveMem(Arc.eArcMode.Lha, 0, arcFile, "", p.Key, 0, False))
                Next
                ' lhasa checks the header checksums and the data CRCs.
                Dim o As String = "", e As String = ""
                Assert.Equal(0, TestFiles.Run("lha", "t """ & arcFile & """", o, e))
            End Sub)
    End Sub

    ' Fixtures made by Debian's jlha (jlha-utils): header levels 1 and 2, methods -lh5- to -lh7-.
    <Theory>
    <InlineData("lh5_l1.lzh")>
    <InlineData("lh5_l2.lzh")>
    <InlineData("lh6_lh7.lzh")>
    Public Sub LhaArchiveFromJlhaIsRead(ByVal fixture As String)
        Dim arcFile As String = TestFiles.DataPath(fixture)
        Assert.Equal({"|p1.txt|1620", "sub|p2.txt|2040"}, Entries(Arc.eArcMode.Lha, arcFile))
        Assert.Equal(Lines(""), Arc.GetArchiveMem(Arc.eArcMode.Lha, 0, arcFile, "", "p1.txt", 1620, False))
        Assert.Equal(Lines("second "), Arc.GetArchiveMem(Arc.eArcMode.Lha, 0, arcFile, "sub", "p2.txt", 2040, False))
    End Sub

    ' A RAR 4 archive with stored entries, built byte by byte: no Debian tool writes rar.
    <Fact>
    Public Sub StoredRarWithShiftJisNameIsRead()
        Dim arcFile As String = TestFiles.DataPath("stored.rar")
        Assert.Equal({"|p1.txt|14", "sub|ページ2.txt|14"}, Entries(Arc.eArcMode.Rar, arcFile))
        Assert.Equal(Text.Encoding.ASCII.GetBytes("rar entry two" & vbLf), Arc.GetArchiveMem(Arc.eArcMode.Rar, 0, arcFile, "sub", "ページ2.txt", 0, False))
    End Sub

    <Theory>
    <InlineData(Arc.eArcMode.Lha, "missing.lzh")>
    <InlineData(Arc.eArcMode.Zip, "missing.zip")>
    <InlineData(Arc.eArcMode.Rar, "missing.rar")>
    Public Sub MissingArchiveGivesZeroHandleAndNothing(ByVal mode As Arc.eArcMode, ByVal name As String)
        Dim arcFile As String = TestFiles.DataPath(name)
        Assert.Equal(0, Arc.OpenArchive(mode, IntPtr.Zero, arcFile, 0))
        Assert.Null(Arc.GetArchiveMem(mode, 0, arcFile, "", "p1.txt", 0, False))
    End Sub

    <Fact>
    Public Sub MissingEntryGivesNothing()
        Assert.Null(Arc.GetArchiveMem(Arc.eArcMode.Lha, 0, TestFiles.DataPath("lh5_l2.lzh"), "", "p2.txt", 0, False))
    End Sub
End Class
