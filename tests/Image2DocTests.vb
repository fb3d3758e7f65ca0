''' <summary>
''' CImage2Doc, where the convert job ends: each output mode writes one image per page.
''' </summary>
Public Class Image2DocTests
    ''' <summary>
    ''' Each expected string lists what the folder holds, in name order, joined by "|": a plain file
    ''' name, or an archive name, a colon and its entries joined by commas. With SplitLine 2, the
    ''' three pages make two numbered archives: pages 1 and 2 go in the first and page 3 in the
    ''' second.
    ''' </summary>
    <Theory>
    <InlineData(CImage2Doc.eOutputMode.File, 0, "00001.png|00002.png|00003.png")>
    <InlineData(CImage2Doc.eOutputMode.Zip, 0, "book.zip:00001.png,00002.png,00003.png")>
    <InlineData(CImage2Doc.eOutputMode.Lha, 0, "book.lzh:00001.png,00002.png,00003.png")>
    <InlineData(CImage2Doc.eOutputMode.Lha, 2, "book_00001.lzh:00001.png,00002.png|book_00002.lzh:00003.png")>
    Public Sub EveryPageBecomesOneImage(ByVal mode As CImage2Doc.eOutputMode, ByVal splitLine As Integer, ByVal expected As String)
        TestFiles.InTempDir(
            Sub(d)
                Dim fi As CImage2Doc.sFileInfo
                fi.OutputMode = mode
                ' File and Lha modes both get a .lzh name here. In File mode the expected list
                ' holds only the three page images, so that name never appears as a file.
                fi.BaseFilename = d & "\book" & If(mode = CImage2Doc.eOutputMode.Zip, ".zip", ".lzh")
                fi.SplitLine = splitLine
                fi.width = 60
                fi.height = 80
                fi.strLHA_Comp = "2"
                fi.strZIP_Comp = "9"
                Dim doc As New CImage2Doc(fi, TestFiles.BookInfo())
                Assert.True(doc.StartDoc())
                Using b As New Bitmap(60, 80)
                    For i As Integer = 1 To 3
                        ' As CMeTilRearrange names pages; the extension follows the format.
                        Assert.True(doc.Image2Doc(b, d & "\" & i.ToString("00000") & ".bmp", CImageConv.eMime.PNG, 80, 8, CImageConv.eディザ.ディザなし, 3, ""))
                    Next
                End Using
                ' EndDoc comes before the folder is read, so an archive is complete when it is
                ' listed.
                doc.EndDoc()

                Dim found As New List(Of String)
                ' Sorting the paths makes the order of found fixed, so it can be compared with the
                ' expected string as text.
                For Each f As String In Directory.GetFiles(d).OrderBy(Function(x) x)
                    Dim name As String = Path.GetFileName(f)
                    If mode = CImage2Doc.eOutputMode.File Then
                        ' The image is decoded from a byte copy, so the file on disk is not held
                        ' open by the Image.
                        Assert.Equal(New Size(60, 80), Image.FromStream(New MemoryStream(File.ReadAllBytes(f))).Size)
                        found.Add(name)
                    Else
                        Dim arcMode As Arc.eArcMode = If(mode = CImage2Doc.eOutputMode.Zip, Arc.eArcMode.Zip, Arc.eArcMode.Lha)
                        ' Every entry is listed, but only the first one is unpacked and checked as
                        ' an image.
                        Dim entries As List(Of Arc.sArcFile) = Arc.GetFileList(Arc.OpenArchive(arcMode, IntPtr.Zero, f, 0))
                        Dim first() As Byte = Arc.GetArchiveMem(arcMode, 0, f, "", entries(0).Filename, 0, False)
                        Assert.Equal(New Size(60, 80), Image.FromStream(New MemoryStream(first)).Size)
                        ' The entry is the PNG file and no more: it ends with its IEND chunk.
                        Assert.Equal("IEND", Text.Encoding.ASCII.GetString(first, first.Length - 8, 4))
                        ' The archive's own name and its entry names are recorded, so the split
                        ' into archives is checked as well as the pages.
                        found.Add(name & ":" & String.Join(",", entries.Select(Function(e) e.Filename)))
                    End If
                Next
                Assert.Equal(expected, String.Join("|", found))
            End Sub)
    End Sub

    ''' <summary>
    ''' A page that the LHA archiver cannot add (the archive's folder is missing) is not written.
    ''' </summary>
    <Fact>
    Public Sub LhaPageTheArchiverRefusesFails()
        TestFiles.InTempDir(
            Sub(d)
                Dim fi As CImage2Doc.sFileInfo
                fi.OutputMode = CImage2Doc.eOutputMode.Lha
                ' The missing subfolder is never created. StartDoc still returns True, and the
                ' failure only shows when a page is added.
                fi.BaseFilename = d & "\missing\book.lzh"
                fi.strLHA_Comp = "2"
                Dim doc As New CImage2Doc(fi, TestFiles.BookInfo())
                Assert.True(doc.StartDoc())
                Using b As New Bitmap(60, 80)
                    ' Image2Doc reports the refused page by returning False rather than throwing.
                    Assert.False(doc.Image2Doc(b, d & "\00001.bmp", CImageConv.eMime.PNG, 80, 8, CImageConv.eディザ.ディザなし, 3, ""))
                End Using
            End Sub)
    End Sub
End Class
