' Stand-in for the Windows IME's reverse conversion (text -> reading) that CTextConv asked through
' a text box's window handle. It hands the text to Debian's kakasi (package kakasi).
''' <summary>
''' Gives the reading of a text: kanji and kana become katakana, hiragana or romaji.
''' </summary>
Public Class Ime
    Public Enum eReading
        Katakana
        Hiragana
        Romaji
    End Enum

    Public Shared Function GetReading(ByVal text As String, ByVal mode As eReading) As String
        Dim psi As New ProcessStartInfo("kakasi")
        Select Case mode
            Case eReading.Katakana
                psi.Arguments = "-JK -HK"
            Case eReading.Hiragana
                psi.Arguments = "-JH -KH"
            Case Else
                psi.Arguments = "-Ja -Ha -Ka -Ea"
        End Select
        psi.Arguments &= " -iutf8 -outf8"
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        psi.StandardOutputEncoding = New System.Text.UTF8Encoding(False)
        Using p As Process = Process.Start(psi)
            Dim b() As Byte = System.Text.Encoding.UTF8.GetBytes(text & vbLf)
            p.StandardInput.BaseStream.Write(b, 0, b.Length)
            p.StandardInput.Close()
            Dim r As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return r.TrimEnd(ControlChars.Lf)
        End Using
    End Function
End Class
