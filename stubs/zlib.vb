' Stand-in for the zlib library (its ZOutputStream and zlibConst) that CPDF and CLRF compress with.
' It writes the zlib format (2-byte header, deflate data, Adler-32) by handing on to SharpCompress's
' ZlibStream; only the members the writers call are here.
Namespace zlib
    Public Class zlibConst
        Public Const Z_BEST_COMPRESSION As Integer = 9
    End Class

    ''' <summary>
    ''' Compresses what is written into the given stream at the given level (0-9). Close finishes
    ''' the zlib data and closes the given stream.
    ''' </summary>
    Public Class ZOutputStream
        Inherits SharpCompress.Compressors.Deflate.ZlibStream

        Public Sub New(ByVal out As IO.Stream, ByVal level As Integer)
            MyBase.New(out, SharpCompress.Compressors.CompressionMode.Compress, CType(level, SharpCompress.Compressors.Deflate.CompressionLevel))
        End Sub
    End Class
End Namespace
