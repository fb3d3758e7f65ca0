''' <summary>
''' A fresh temporary folder per test, and the outside tools (poppler, lhasa)
''' that check what the writers made.
''' </summary>
Public Class TestFiles
    ''' <summary>
    ''' Runs work in a new temporary folder and deletes the folder afterwards.
    ''' </summary>
    Public Shared Sub InTempDir(ByVal work As Action(Of String))
        Dim d As String = Path.Combine(Path.GetTempPath(), "metil_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Try
            work(d)
        Finally
            Directory.Delete(d, True)
        End Try
    End Sub

    ''' <summary>
    ''' Book details with a Japanese title and author, as frmDocInfo would set them.
    ''' </summary>
    Public Shared Function BookInfo() As CDocInfo.sDocInfo
        Dim doc As CDocInfo.sDocInfo
        doc.Version = "1.1"
        doc.Title = "吾輩は猫である"
        doc.TitleReading = "ワガハイハネコデアル"
        doc.Author = "夏目漱石"
        doc.ISBNValue = "9784003101018"
        doc.Producer = "No.722 MeTiltran"
        Return doc
    End Function

    ''' <summary>
    ''' Runs a tool and returns its exit code; its output and error text come back in the ByRef
    ''' arguments (UTF-8).
    ''' </summary>
    Public Shared Function Run(ByVal tool As String, ByVal args As String, ByRef stdout As String, ByRef stderr As String) As Integer
        Dim psi As New Diagnostics.ProcessStartInfo(tool, args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.StandardOutputEncoding = Text.Encoding.UTF8
        Using p As Diagnostics.Process = Diagnostics.Process.Start(psi)
            Dim errTask = p.StandardError.ReadToEndAsync()
            stdout = p.StandardOutput.ReadToEnd()
            stderr = errTask.Result
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' Inflates zlib data (header, deflate, Adler-32) that starts at offset.
    ''' </summary>
    Public Shared Function Inflate(ByVal data() As Byte, ByVal offset As Integer) As Byte()
        Using z As New SharpCompress.Compressors.Deflate.ZlibStream(New MemoryStream(data, offset, data.Length - offset), SharpCompress.Compressors.CompressionMode.Decompress), _
              ms As New MemoryStream
            z.CopyTo(ms)
            Return ms.ToArray
        End Using
    End Function
End Class
