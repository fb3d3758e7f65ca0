''' <summary>
''' Fixtures under data/, a fresh temporary folder per test, and the outside tools (poppler, lhasa)
''' that check what the writers made.
''' </summary>
Public Class TestFiles
    Public Shared Function DataPath(ByVal name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    Public Shared Function NewTempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "metil_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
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
