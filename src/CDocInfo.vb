''' <summary>
''' Book details for PDF and LRF output. Only the structure is used: the main form keeps one in
''' DOC_DocInfo, frmDocInfo edits it, and CImage2Doc, CPDF, CLRF and CiNonome take copies of it.
''' </summary>
Public Class CDocInfo
    ''' <summary>
    ''' Every field is text. A field never set stays Nothing, which the writers treat as "".
    ''' Version "1.1" makes CLRF write the ISBN block.
    ''' </summary>
    Public Structure sDocInfo
        Dim Version As String
        Dim BookID As String
        Dim Title As String
        Dim TitleReading As String
        Dim Author As String
        Dim AuthorReading As String
        Dim Publisher As String
        Dim PublisherReading As String
        Dim Label As String
        Dim LabelReading As String
        Dim ISBNPrintable As String
        Dim ISBNValue As String
        Dim Category1 As String
        Dim Category2 As String
        Dim Category3 As String
        Dim Classification As String
        Dim FreeText As String
        Dim Language As String
        Dim Creator As String
        Dim Producer As String
        Dim CreationDate As String
        Dim Page As String
    End Structure
End Class
