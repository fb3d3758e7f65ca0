Imports System.Drawing.Imaging

''' <summary>
''' CImageConv.ConvImage / SaveImage, which every output rests on, and SetLevel.
''' </summary>
Public Class ImageConvTests
    ''' <summary>
    ''' Builds a 24-bit bitmap of one colour, 20 x 10 unless sizes are given, as the source for each
    ''' conversion.
    ''' </summary>
    Private Shared Function Filled(ByVal c As Color, Optional ByVal w As Integer = 20, Optional ByVal h As Integer = 10) As Bitmap
        Dim b As New Bitmap(w, h, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(b)
            g.Clear(c)
        End Using
        Return b
    End Function

    <Fact>
    Public Sub ColourBitmapSavedAtFewerBitsReadsBackWithSizeAndFormat()
        ' An odd size, 33 x 17, shows that saving keeps the exact dimensions.
        Dim src As Bitmap = Filled(Color.FromArgb(200, 120, 40), 33, 17)
        Dim fn As String = Path.Combine(Path.GetTempPath(), "metil_conv_" & Guid.NewGuid.ToString & ".png")
        Try
            ' The arguments are quality 80, 1 bit, no dither and gray mode 3. A colour source
            ' saved this way reads back as a 1-bit indexed PNG.
            Assert.True(CImageConv.SaveImage(fn, src, CImageConv.eMime.PNG, 80, 1, CImageConv.eディザ.ディザなし, 3))
            Using r As New Bitmap(fn)
                Assert.Equal(New Size(33, 17), r.Size)
                Assert.Equal(PixelFormat.Format1bppIndexed, r.PixelFormat)
                Assert.Equal(ImageFormat.Png.Guid, r.RawFormat.Guid)
            End Using
        Finally
            ' The Using block has already closed the Bitmap, so the file can be deleted here, and
            ' Finally deletes it even when an assertion fails.
            File.Delete(fn)
        End Try
    End Sub

    ''' <summary>
    ''' The indexed formats come in 1, 4 and 8 bits only, so a depth of 2 is expected to give 4bpp,
    ''' the same as depth 4.
    ''' </summary>
    <Theory>
    <InlineData(1, PixelFormat.Format1bppIndexed)>
    <InlineData(2, PixelFormat.Format4bppIndexed)>
    <InlineData(4, PixelFormat.Format4bppIndexed)>
    <InlineData(8, PixelFormat.Format8bppIndexed)>
    <InlineData(24, PixelFormat.Format24bppRgb)>
    Public Sub DepthChoosesPixelFormat(ByVal depth As Integer, ByVal fmt As PixelFormat)
        Using r As Bitmap = CImageConv.ConvImage(Filled(Color.Gray), depth, CImageConv.eディザ.ディザなし, 3)
            Assert.Equal(fmt, r.PixelFormat)
            Assert.Equal(New Size(20, 10), r.Size)
        End Using
    End Sub

    <Fact>
    Public Sub GrayModeTakesOneChannelOrTheMix()
        ' Pure red: byte 2 (R) is 255, byte 0 (B) is 0, mode 3 mixes the three bytes.
        Dim red As Bitmap = Filled(Color.FromArgb(255, 0, 0))
        ' Gray mode 2 takes R (255 for pure red) and mode 0 takes B (0). Mode 3 must land strictly
        ' between them.
        Using r As Bitmap = CImageConv.ConvImage(red, 8, CImageConv.eディザ.ディザなし, 2)
            Assert.Equal(255, r.GetPixel(3, 3).R)
        End Using
        Using r As Bitmap = CImageConv.ConvImage(red, 8, CImageConv.eディザ.ディザなし, 0)
            Assert.Equal(0, r.GetPixel(3, 3).R)
        End Using
        Using r As Bitmap = CImageConv.ConvImage(red, 8, CImageConv.eディザ.ディザなし, 3)
            Assert.InRange(CInt(r.GetPixel(3, 3).R), 1, 254)
        End Using
    End Sub

    ''' <summary>
    ''' Counts the pure-white pixels in the 4 x 4 block at the top left, so the result runs from 0
    ''' to 16. The implicit return variable starts at 0.
    ''' </summary>
    Private Shared Function Whites(ByVal r As Bitmap) As Integer
        For y As Integer = 0 To 3
            For x As Integer = 0 To 3
                If r.GetPixel(x, y).R = 255 Then Whites += 1
            Next
        Next
    End Function

    <Fact>
    Public Sub PatternDitherMixesMidGreyWhilePlainThresholdDoesNot()
        ' Grey 130 thresholds to all white without dither, as the second check shows. Pattern
        ' dither must turn some of those 16 pixels black but not all of them.
        Dim grey As Bitmap = Filled(Color.FromArgb(130, 130, 130))
        Using r As Bitmap = CImageConv.ConvImage(grey, 1, CImageConv.eディザ.パターンディザ, 3)
            Assert.InRange(Whites(r), 1, 15)
        End Using
        Using r As Bitmap = CImageConv.ConvImage(grey, 1, CImageConv.eディザ.ディザなし, 3)
            Assert.Equal(16, Whites(r))
        End Using
    End Sub

    ''' <summary>
    ''' SetLevel with a black point above 0 (20, 120, 220): the white point itself becomes white.
    ''' </summary>
    <Fact>
    Public Sub SetLevelTakesTheWhitePointToWhite()
        Dim b As Bitmap = Filled(Color.FromArgb(220, 220, 220))
        ' With the points 20, 120 and 220, a pixel at exactly 220 maps to 255. SetLevel changes b
        ' itself.
        Assert.True(CImageConv.SetLevel(b, 0, 20, 120, 220))
        Assert.Equal(255, b.GetPixel(3, 3).R)
    End Sub

    <Theory>
    <InlineData(CImageConv.eMime.JPEG, 24)>
    <InlineData(CImageConv.eMime.BMP, 8)>
    <InlineData(CImageConv.eMime.GIF, 8)>
    <InlineData(CImageConv.eMime.TIFF, 24)>
    Public Sub MimeTypeChoosesEncoder(ByVal mime As CImageConv.eMime, ByVal depth As Integer)
        ' JPEG and TIFF are saved at 24 bits, BMP and GIF at 8.
        Dim buff() As Byte = CImageConv.GetSaveImageBuff(Filled(Color.White), mime, 80, depth, CImageConv.eディザ.ディザなし, 3)
        Using r As New Bitmap(New MemoryStream(buff))
            ' The decoded buffer's format GUID must match the encoder chosen for the MIME type,
            ' which shows that buff was written by that encoder.
            Assert.Equal(CImageConv.GetEncoderInfo(CImageConv.GetMimeType(mime)).FormatID, r.RawFormat.Guid)
            Assert.Equal(New Size(20, 10), r.Size)
        End Using
        ' A value outside the enum, here 99, falls back to the JPEG MIME type.
        Assert.Equal("image/jpeg", CImageConv.GetMimeType(CType(99, CImageConv.eMime)))
    End Sub
End Class
