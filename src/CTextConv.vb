''' <summary>
''' Text helpers for the book details: bracket removal, the text between two marks, and readings.
''' </summary>
Public Class CTextConv
    ''' <summary>
    ''' A bracketed part: [ ]、［ ］、【 】、( ) or （ ）.
    ''' </summary>
    Private Const KAKKO_PATTERN As String = "\[[^\]]*\]|［[^］]*］|【[^】]*】|\([^)]*\)|（[^）]*）"
    ''' <summary>
    ''' A bracketed part that only holds a volume: (上), [第2巻], （３）, (vol.4) ...
    ''' </summary>
    Private Const VOLUME_PATTERN As String = "^.\s*(第?[0-9０-９一二三四五六七八九十百]+[巻話部]?|[上中下前後]巻?|vol\.?\s*[0-9０-９]+)\s*.$"

    ''' <summary>
    ''' Removes the bracketed parts of a title or name ("(一般小説) [著者] 書名" gives "書名") and
    ''' the spaces they leave. With bVolume a part that only holds a volume ("(上)", "[第2巻]")
    ''' stays.
    ''' </summary>
    Public Shared Function TrimKakko(ByVal txt As String, ByVal bVolume As Boolean) As String
        txt = System.Text.RegularExpressions.Regex.Replace(txt, KAKKO_PATTERN, _
                Function(m) If(bVolume AndAlso System.Text.RegularExpressions.Regex.IsMatch(m.Value, VOLUME_PATTERN, System.Text.RegularExpressions.RegexOptions.IgnoreCase), m.Value, " "))
        Return System.Text.RegularExpressions.Regex.Replace(txt, "[ 　]{2,}", " ").Trim()
    End Function

    ''' <summary>
    ''' The text between the first startMark and the endMark after it, spaces trimmed ("[著者] 書名"
    ''' with "[" and "]" gives "著者"); "" when either mark is missing.
    ''' </summary>
    Public Shared Function GetKakkoValue(ByVal txt As String, ByVal startMark As String, ByVal endMark As String) As String
        Dim s As Integer = txt.IndexOf(startMark)
        If s < 0 Then Return ""
        s += startMark.Length
        Dim e As Integer = txt.IndexOf(endMark, s)
        If e < 0 Then Return ""
        Return txt.Substring(s, e - s).Trim()
    End Function

    ''' <summary>
    ''' The reading of a text, in katakana when bKatakana is set (フリガナ), else in hiragana. hWnd
    ''' is the text box that asks; Ime gives the reading without it.
    ''' </summary>
    Public Shared Function Kanji2Yomi(ByVal hWnd As IntPtr, ByVal txt As String, ByVal bKatakana As Boolean) As String
        Return Ime.GetReading(txt, If(bKatakana, Ime.eReading.Katakana, Ime.eReading.Hiragana))
    End Function

    ''' <summary>
    ''' The text in romaji: kanji and kana by their reading, full-width letters and digits as
    ''' half-width ones.
    ''' </summary>
    Public Shared Function Kanji2Roma(ByVal hWnd As IntPtr, ByVal txt As String) As String
        Return Ime.GetReading(txt, Ime.eReading.Romaji)
    End Function
End Class
