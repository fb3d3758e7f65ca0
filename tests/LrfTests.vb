''' <summary>
''' CLRF as CImage2Doc drives it: StartLRF, Image2Doc per page, EndLRF.
''' </summary>
Public Class LrfTests
    ''' <summary>
    ''' Two pages are written, one JPEG at 24 bits with a memo and one PNG at 8 bits without one.
    ''' The raw file is then walked through its header and object index.
    ''' </summary>
    <Fact>
    Public Sub TwoPageBookHasHeaderObjectIndexAndBookInformation()
        TestFiles.InTempDir(
            Sub(d)
                Dim fn As String = Path.Combine(d, "book.lrf")
                Dim lrf As New CLRF
                ' StartLRF takes the page size, 60 x 80, which reappears in the header.
                Assert.True(lrf.StartLRF(TestFiles.BookInfo(), 60, 80, False, fn))
                Using b As New Bitmap(60, 80)
                    lrf.Image2Doc(b, CImageConv.eMime.JPEG, 80, 24, CImageConv.eディザ.ディザなし, 3, "第一章")
                    lrf.Image2Doc(b, CImageConv.eMime.PNG, 80, 8, CImageConv.eディザ.ディザなし, 3, "")
                End Using
                lrf.EndLRF()

                Dim f() As Byte = File.ReadAllBytes(fn)
                ' The file opens with "LRF" and a NUL in UTF-16LE, 8 bytes in all, followed by the
                ' 16-bit value 1000.
                Assert.Equal(Text.Encoding.Unicode.GetBytes("LRF" & ChrW(0)), f.Take(8).ToArray)
                Assert.Equal(1000, BitConverter.ToUInt16(f, 8))
                ' Header offsets 42 and 44 hold the page width and height as 16-bit values.
                Assert.Equal({60US, 80US}, {BitConverter.ToUInt16(f, 42), BitConverter.ToUInt16(f, 44)})
                ' Every index entry points at an object framed F500 <its ID> ... F501.
                Dim count As Integer = BitConverter.ToInt32(f, 16)
                ' Offset 16 holds the object count and offset 24 the index position. Each index
                ' entry is 16 bytes: the ID, the file offset and the length, and the last 4 bytes
                ' are not checked.
                Dim index As Integer = CInt(BitConverter.ToInt64(f, 24))
                Dim offsets As New Dictionary(Of UInteger, UInteger)
                For i As Integer = 0 To count - 1
                    Dim id As UInteger = BitConverter.ToUInt32(f, index + i * 16)
                    Dim off As Integer = BitConverter.ToInt32(f, index + i * 16 + 4)
                    Dim len As Integer = BitConverter.ToInt32(f, index + i * 16 + 8)
                    ' An object starts with the tag F500 followed by its 32-bit ID, and its last 2
                    ' bytes are F501. Together they show that both offset and length are right.
                    Assert.Equal(&HF500US, BitConverter.ToUInt16(f, off))
                    Assert.Equal(id, BitConverter.ToUInt32(f, off + 2))
                    Assert.Equal(&HF501US, BitConverter.ToUInt16(f, off + len - 2))
                    ' Dictionary.Add throws on a repeated key, so this also proves each ID is
                    ' listed once.
                    offsets.Add(id, CUInt(off))
                Next
                ' Shared objects 1-4, page tree 5, five per page (6-15), page list, book attributes, TOC (16-18).
                Assert.Equal(Enumerable.Range(1, 18).Select(Function(i) CUInt(i)), offsets.Keys.OrderBy(Function(k) k))
                ' Following the numbering above, offset 12 holds ID 17 and offset 68 ID 18. Offset
                ' 72 must equal object 18's file offset taken from the index.
                Assert.Equal(17UI, BitConverter.ToUInt32(f, 12))
                Assert.Equal(18UI, BitConverter.ToUInt32(f, 68))
                Assert.Equal(offsets(18), BitConverter.ToUInt32(f, 72))
                ' The book information after the 84-byte header: its size, then zlib data.
                Dim xml() As Byte = TestFiles.Inflate(f, 88)
                Assert.Equal(BitConverter.ToInt32(f, 84), xml.Length)
                ' The first two bytes are skipped before decoding the rest as UTF-16LE text.
                Dim info As String = Text.Encoding.Unicode.GetString(xml, 2, xml.Length - 2)
                Assert.Contains("<Title reading=""ワガハイハネコデアル"">吾輩は猫である</Title>", info)
                Assert.Contains("<Author reading="""">夏目漱石</Author>", info)
                Assert.Contains("<ISBNValue>9784003101018</ISBNValue>", info)
                Assert.Contains("No.722 MeTiltran", info)
            End Sub)
    End Sub

    ''' <summary>
    ''' A JPEG page is the page encoded at the caller's quality in 24 bits.
    ''' </summary>
    <Fact>
    Public Sub JpegPageTakesTheCallersQuality()
        ' The same bitmap is encoded twice: once into the LRF, and once directly with gray mode 0.
        ' Finding the direct bytes inside the file shows the page keeps quality 95 and that gray
        ' mode does not change 24-bit JPEG output.
        TestFiles.InTempDir(
            Sub(d)
                Dim fn As String = Path.Combine(d, "jpeg.lrf")
                Dim lrf As New CLRF
                Dim expected() As Byte
                Assert.True(lrf.StartLRF(TestFiles.BookInfo(), 60, 80, False, fn))
                Using b As New Bitmap(60, 80), g As Graphics = Graphics.FromImage(b)
                    g.Clear(Color.SkyBlue)
                    g.FillEllipse(Brushes.Red, 10, 10, 40, 60)
                    lrf.Image2Doc(b, CImageConv.eMime.JPEG, 95, 24, CImageConv.eディザ.ディザなし, 3, "")
                    expected = CImageConv.GetSaveImageBuff(b, CImageConv.eMime.JPEG, 95, 24, CImageConv.eディザ.ディザなし, 0)
                End Using
                lrf.EndLRF()
                ' Code page 28591 maps each byte to exactly one character, so a substring search
                ' on the strings is a byte-sequence search.
                Dim latin As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)
                Assert.True(latin.GetString(File.ReadAllBytes(fn)).Contains(latin.GetString(expected)))
            End Sub)
    End Sub
End Class
