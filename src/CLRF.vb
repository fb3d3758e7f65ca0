''' <summary>
''' Writes one book file in a fixed call order: StartLRF opens the file and writes the header and
''' book details, then each Image2Doc or Text2LRF call appends one page, then EndLRF appends the
''' closing objects and the object index and rewrites the header. EndCancel just closes the file.
''' All writers share m_bw, and m_Count fixes each page's object IDs, so calls must not be reordered
''' or skipped.
''' </summary>
Public Class CLRF
    ''' <summary>
    ''' Set by StartLRF. Used as the page size, the block size and the image size, and stored in the
    ''' header.
    ''' </summary>
    Private ScreenWidth As UShort
    Private ScreenHeight As UShort
    Private m_Filename As String
    Private m_AStream As System.IO.FileStream
    Private m_bw As System.IO.BinaryWriter
    ''' <summary>
    ''' Number of pages written so far. Each page's five object IDs are m_Count*5+6 up to
    ''' m_Count*5+10, so this also drives ID assignment.
    ''' </summary>
    Private m_Count As Integer = 0
    Private m_DirectionR2L As Boolean
    ''' <summary>
    ''' Number of used entries in m_ObjectIndex. It becomes the header's ObjectCount in
    ''' WriteObjectInfo.
    ''' </summary>
    Private m_ObjectCount As UInteger = 0
    ''' <summary>
    ''' One entry per object written, holding its ID, its absolute file offset and its byte length,
    ''' in the order the objects were written.
    ''' </summary>
    Private m_ObjectIndex() As sObjectIndex
    ''' <summary>
    ''' Counter used only by SetPageInfo. It is independent of m_Count.
    ''' </summary>
    Private SaveCount As Integer = 0
    Private PageInfos As New System.Collections.ArrayList ' ページテキスト情報
    ''' <summary>
    ''' Filled in stages (StartLRF, WriteThumbnail, WriteTagBookAtr, WriteTagToc, WriteObjectInfo)
    ''' and written to offset 0 twice, once in StartLRF and once in EndLRF.
    ''' </summary>
    Private m_LrfHeader As sLrfHeader
    ''' <summary>
    ''' Entries have the form "pageIndex,name". GetOutlineBuff turns them into the table of
    ''' contents.
    ''' </summary>
    Private Outline As New System.Collections.ArrayList
    Private m_DocInfo As CDocInfo.sDocInfo
    ''' <summary>
    ''' Book-details XML as UTF-16 bytes. m_CompBuf holds the same data after zlib compression.
    ''' </summary>
    Private m_OriBuf() As Byte
    Private m_CompBuf() As Byte

    ''' <summary>
    ''' Appends "n,memo", where n starts at 0 and rises by one per call.
    ''' </summary>
    Public Sub SetPageInfo(ByVal memo As String)
        PageInfos.Add(SaveCount.ToString + "," + memo)
        SaveCount = SaveCount + 1
    End Sub

    ''' <summary>
    ''' Resets the page and object counters, creates the output file, writes a provisional header
    ''' and then the compressed book details. Returns False, after showing a message box, if the
    ''' file cannot be created.
    ''' </summary>
    Public Function StartLRF(ByVal DocInfo As CDocInfo.sDocInfo, ByVal w As UShort, ByVal h As UShort, ByVal DirectionR2L As Boolean, ByVal Filename As String) As Boolean
        m_Count = 0
        m_ObjectCount = 0
        m_DocInfo = DocInfo

        m_DirectionR2L = DirectionR2L
        m_Filename = Filename
        ScreenWidth = w
        ScreenHeight = h
        Try
            ' FileMode.Create truncates an existing file of the same name.
            m_AStream = New System.IO.FileStream(Filename, IO.FileMode.Create, IO.FileAccess.Write)
            m_bw = New System.IO.BinaryWriter(m_AStream)
        Catch ex As Exception
            MsgBox(System.IO.Path.GetFileName(Filename) + "を作成することができませんでした。", MsgBoxStyle.Exclamation)
            Return False
        End Try

        ' リーダー情報の生成
        Dim ms As New IO.MemoryStream
        ' A StreamWriter with this encoding emits the UTF-16 byte-order mark before the text,
        ' because the stream starts empty.
        Dim e As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-16")
        Dim sw As IO.StreamWriter = New IO.StreamWriter(ms, e)
        sw.Write(Me.GetDocInfoText)
        sw.Flush()
        ' Position is taken after Flush and before Close, because GetBuffer returns the whole
        ' internal array, which can be longer than the data written.
        Dim r As Long = ms.Position
        sw.Close()
        ms.Close()
        m_OriBuf = ms.GetBuffer
        ' Trims the buffer to exactly r bytes.
        ReDim Preserve m_OriBuf(r - 1)
        ms.Dispose()
        ' リーダー情報の圧縮
        Dim ms2 As New IO.MemoryStream
        ' Level 9 asks zlib for maximum compression.
        Dim oZos As New zlib.ZOutputStream(ms2, zlib.zlibConst.Z_BEST_COMPRESSION)
        'デフレート圧縮
        oZos.Write(m_OriBuf, 0, m_OriBuf.Length)
        oZos.Flush()
        ' Closing the zlib stream finishes the deflate data, so every compressed byte is in ms2
        ' before ToArray takes exactly those bytes.
        oZos.Close()
        ms2.Close()
        m_CompBuf = ms2.ToArray
        ms2.Dispose()

        'ヘッダーの書き込み
        m_LrfHeader.DocInfoCompSize = m_CompBuf.Length + 4
        m_LrfHeader.Version = 1000
        m_LrfHeader.ObfuscationKey = 48
        m_LrfHeader.Direction = 16
        m_LrfHeader.DPI = 1600
        m_LrfHeader.ScreenWidth = ScreenWidth
        m_LrfHeader.ScreenHeight = ScreenHeight
        m_LrfHeader.ColorDepth = 24
        ' The file is still empty, so this writes the 84-byte header at offset 0 and leaves the
        ' position right after it. RootObjectID, ObjectCount, the index offset, the TOC fields and
        ' the thumbnail fields stay zero until EndLRF rewrites the header.
        WriteHeaderInfo(m_LrfHeader)

        'リーダー情報の書き込み
        m_bw.Write(CType(m_OriBuf.Length, UInteger))
        m_bw.Write(m_CompBuf)

        Return True
    End Function

    ''' <summary>
    ''' Adds one picture page made of five objects. The first page of the book also triggers the
    ''' thumbnail and the four shared objects, IDs 1 to 4.
    ''' </summary>
    Public Sub Image2Doc(ByRef Img As Bitmap, ByVal Mime As CImageConv.eMime, ByVal Quality As Integer, ByVal Depth As Integer, ByVal dither As Integer, ByVal GrayMode As Integer, ByVal strOutlineName As String)
        ' Runs only before the first page. The thumbnail bytes land directly after the book
        ' details, and objects 1 to 4 come before any page objects.
        If m_Count = 0 Then
            '最初のイメージの後にサムネイル化を書き込む
            WriteThumbnail(Img, m_LrfHeader)

            WriteTagHeader()
            WriteTagFooter()
            WriteTagPageAtr()
            WriteTagBlockAtr()
        End If
        ' Page index 0 gives base ID 6, so its objects are 6 to 10. Page 2 gives base ID 16, so
        ' its objects are 16 to 20.
        Dim lCount As UInteger = m_Count * 5 + 6 ' ＋ページテキスト
        WritePageImage(lCount, Img, Mime, Quality, Depth, dither, GrayMode)
        ' An empty name adds no table-of-contents entry. The entry stores the current page index,
        ' before the increment.
        If strOutlineName <> "" Then
            Outline.Add(m_Count.ToString + "," + strOutlineName)
        End If
        m_Count += 1
    End Sub

    ''' <summary>
    ''' Adds one text page holding txt as a single paragraph, with an optional table-of-contents
    ''' entry.
    ''' </summary>
    Public Sub Text2LRF(ByVal txt As String, ByVal strOutlineName As String)
        If m_Count = 0 Then
            '最初のイメージができていないとサムネイルが生成できない。
            Dim tgtImage As Bitmap
            ' With no picture yet, a blank white 600×800 bitmap stands in as the thumbnail source,
            ' so the header still gets a thumbnail.
            tgtImage = New Bitmap(600, 800, Imaging.PixelFormat.Format24bppRgb)
            Dim g As Graphics = Graphics.FromImage(tgtImage)
            g.Clear(Color.White)
            g.Dispose()
            '最初のイメージの後にサムネイル化を書き込む
            WriteThumbnail(tgtImage, m_LrfHeader)
            tgtImage.Dispose()

            WriteTagHeader()
            WriteTagFooter()
            WriteTagPageAtr()
            WriteTagBlockAtr()
        End If
        Dim lCount As UInteger = m_Count * 5 + 6 ' ＋ページテキスト
        WritePageText(lCount, txt)
        If strOutlineName <> "" Then
            Outline.Add(m_Count.ToString + "," + strOutlineName)
        End If
        m_Count += 1
    End Sub

    ''' <summary>
    ''' Same as the other Text2LRF, but each array element becomes its own paragraph, and no
    ''' table-of-contents entry is recorded.
    ''' </summary>
    Public Sub Text2LRF(ByRef lines() As String)
        If m_Count = 0 Then
            '最初のイメージができていないとサムネイルが生成できない。
            Dim tgtImage As Bitmap
            tgtImage = New Bitmap(600, 800, Imaging.PixelFormat.Format24bppRgb)
            Dim g As Graphics = Graphics.FromImage(tgtImage)
            g.Clear(Color.White)
            g.Dispose()
            '最初のイメージの後にサムネイル化を書き込む
            WriteThumbnail(tgtImage, m_LrfHeader)
            tgtImage.Dispose()

            WriteTagHeader()
            WriteTagFooter()
            WriteTagPageAtr()
            WriteTagBlockAtr()
        End If
        Dim lCount As UInteger = m_Count * 5 + 6 ' ＋ページテキスト
        WritePageText(lCount, lines)
        m_Count += 1
    End Sub

    ''' <summary>
    ''' Writes the closing objects after the last page, then the object index, then the final
    ''' header, and closes the file. Must be called exactly once, after StartLRF succeeds.
    ''' </summary>
    Public Sub EndLRF()
        ' The next free ID after the last page. With 2 pages it is 16: the page list gets 16, the
        ' book attributes 17 and the TOC 18.
        Dim lCount As UInteger = m_Count * 5 + 6 ' ＋ページテキスト
        WriteTagPageCount(lCount, m_Count)
        WriteTagPageTree(lCount)
        WriteTagBookAtr(lCount + 1)
        WriteTagToc(lCount + 2)
        WriteObjectInfo()
        ' Must come after WriteTagBookAtr, WriteTagToc and WriteObjectInfo, because they fill
        ' RootObjectID, the TOC fields, ObjectCount and ObjectIndexOffset. The header is
        ' fixed-size, so rewriting it at offset 0 leaves the rest of the file intact.
        WriteHeaderInfo(m_LrfHeader)
        m_bw.Close()
        m_AStream.Close()
        m_AStream.Dispose()
    End Sub
    ''' <summary>
    ''' Closes whatever StartLRF opened and leaves the partly written file on disk. The Nothing
    ''' checks let it run even when StartLRF failed before creating the writers.
    ''' </summary>
    Public Sub EndCancel()
        If m_bw IsNot Nothing Then
            m_bw.Close()
        End If
        If m_AStream IsNot Nothing Then
            m_AStream.Close()
            m_AStream.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Object 1. Every object writer follows the same frame: flush, record the start offset, write
    ''' F500, the 4-byte ID and a 2-byte type, then tags, then F501, and finally record the ID,
    ''' offset and total length with SetObjectIndex.
    ''' </summary>
    Private Function WriteTagHeader() As Boolean
        ' Flush so that BaseStream.Position counts every byte written so far.
        m_bw.Flush()
        Dim lID As UInteger = 1
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(lID)        'ObjetcID

        'Tag BBStart
        m_bw.Write(CType(&H3, UShort))          '03 00

        'Tag_PutObjData
        m_bw.Write(CType(&HF504, UShort))       'F5 04
        m_bw.Write(CType(&H0, UInteger))        '00 00 00 00

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(0, UShort))            '00 00

        'Tag_ObjectEnd
        m_bw.Write(CType(&HF501, UShort))       'F5 01

        ' The length spans F500 through F501. Here it is 2+4+2+2+4+2+2+2 = 20 bytes.
        SetObjectIndex(lID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Object 2. Identical to WriteTagHeader except for the ID and the type value 4.
    ''' </summary>
    Private Function WriteTagFooter() As Boolean
        m_bw.Flush()
        Dim lID As UInteger = 2
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(lID)        'ObjetcID

        'Tag BBStart
        m_bw.Write(CType(&H4, UShort))          '04 00

        'Tag_PutObjData
        m_bw.Write(CType(&HF504, UShort))       'F5 04
        m_bw.Write(CType(&H0, UInteger))        '00 00 00 00

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(0, UShort))            '00 00

        'Tag_ObjectEnd
        m_bw.Write(CType(&HF501, UShort))       'F5 01

        SetObjectIndex(lID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Object 3, type 5. WritePage lists it by its ID 3. Most values are zero, and the page height
    ''' and width come from ScreenHeight and ScreenWidth.
    ''' </summary>
    Private Function WriteTagPageAtr() As Boolean
        m_bw.Flush()
        Dim lID As UInteger = 3
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(lID)        'ObjetcID

        'Tag BBStart
        m_bw.Write(CType(&H5, UShort))          '05 00

        m_bw.Write(CType(&HF521, UShort))       'F5 21
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF522, UShort))       'F5 22
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF523, UShort))       'F5 23
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF524, UShort))       'F5 24
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF52C, UShort))       'F5 2C
        m_bw.Write(CType(&H0, UShort))          '00 00

        'PageHeight
        m_bw.Write(CType(&HF525, UShort))       'F5 25
        ' Height is written before width here, while WriteTagBlockAtr writes width first.
        m_bw.Write(ScreenHeight)     'XX XX

        'PageWidth
        m_bw.Write(CType(&HF526, UShort))       'F5 26
        m_bw.Write(ScreenWidth)     'XX XX

        m_bw.Write(CType(&HF527, UShort))       'F5 27
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF528, UShort))       'F5 28
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF535, UShort))       'F5 35
        m_bw.Write(CType(&H34, UShort))         '34 00

        m_bw.Write(CType(&HF52A, UShort))       'F5 2A
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF52B, UShort))       'F5 2B
        m_bw.Write(CType(&H0, UShort))          '00 00

        'Tag_ObjectEnd
        m_bw.Write(CType(&HF501, UShort))       'F5 01

        SetObjectIndex(lID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Object 4, type 7. WritePage and WriteBlock refer to it by its ID 4. It sets the block width
    ''' and height to the screen size.
    ''' </summary>
    Private Function WriteTagBlockAtr() As Boolean
        m_bw.Flush()
        Dim lID As UInteger = 4
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(lID)        'ObjetcID

        'Tag BBStart
        m_bw.Write(CType(&H7, UShort))          '07 00

        'BlockWidth
        m_bw.Write(CType(&HF531, UShort))       'F5 31
        m_bw.Write(ScreenWidth)     'YY YY

        'BlockHeight
        m_bw.Write(CType(&HF532, UShort))       'F5 32
        m_bw.Write(ScreenHeight)     'YY YY

        m_bw.Write(CType(&HF533, UShort))       'F5 33
        m_bw.Write(CType(&H44, UShort))         '44 00

        m_bw.Write(CType(&HF534, UShort))       'F5 34
        m_bw.Write(CType(&HFFFFFF00UI, UInteger)) '00 FF FF FF

        m_bw.Write(CType(&HF535, UShort))       'F5 35
        m_bw.Write(CType(&H34, UShort))         '34 00

        m_bw.Write(CType(&HF536, UShort))       'F5 36
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF537, UShort))       'F5 37
        m_bw.Write(CType(&HFFFFFF00UI, UInteger)) '00 FF FF FF

        m_bw.Write(CType(&HF52E, UShort))       'F5 2E
        m_bw.Write(CType(&H1, UShort))          '01 00

        m_bw.Write(CType(&HF538, UShort))       'F5 38
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF539, UShort))       'F5 39
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF53A, UShort))       'F5 3A
        m_bw.Write(CType(&H0, UShort))          '00 00

        'Tag_ObjectEnd
        m_bw.Write(CType(&HF501, UShort))       'F5 01

        SetObjectIndex(lID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Writes a text page's five objects at consecutive IDs. The order matters because each later
    ''' object refers back to earlier ones by subtracting from its own ID.
    ''' </summary>
    Private Sub WritePageText(ByVal ID As UInteger, ByRef txt As String)
        WriteTagTextAtr(ID)
        WriteText(ID + 1, txt)
        WriteBlock(ID + 2)
        WritePageLyout(ID + 3)
        WritePage(ID + 4)
    End Sub

    Private Sub WritePageText(ByVal ID As UInteger, ByRef lines() As String)
        WriteTagTextAtr(ID)
        WriteText(ID + 1, lines)
        WriteBlock(ID + 2)
        WritePageLyout(ID + 3)
        WritePage(ID + 4)
    End Sub

    ''' <summary>
    ''' Text object variant with type 0x1D. It frames the text with F5CC and a 2-byte byte-count
    ''' prefix, and refers to the text-attribute object at ID-1.
    ''' </summary>
    Private Function WriteSimpleText(ByVal ID As UInteger, ByVal txt As String) As Boolean
        Me.m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)        'ObjetcID
        m_bw.Write(CType(&H1D, UShort)) '1D 00

        ' UTF-16 little-endian, so each character of txt takes 2 bytes (or 4 for a surrogate
        ' pair).
        Dim line() As Byte = System.Text.Encoding.Unicode.GetBytes(txt)
        Dim buf() As Byte
        Dim len As Integer
        Dim ms As New IO.MemoryStream
        Dim bw As New IO.BinaryWriter(ms)
        bw.Write(CType(&HF5A1, UShort)) 'F5 A1
        bw.Write(CType(&H0, UInteger)) '00 00 00 00
        bw.Write(CType(&HF5CC, UShort)) 'F5 CC
        ' The prefix is a byte count, not a character count. For example, "Hi" gives 4.
        bw.Write(CType(line.Length, UInt16))
        bw.Write(line, 0, line.Length)
        bw.Write(CType(&HF5A2, UShort)) 'F5 A2
        bw.Write(CType(&HF5D2, UShort)) 'F5 D2
        bw.Flush()
        ' len is read before Close because GetBuffer can return unused trailing capacity. The
        ' following ReDim cuts buf to exactly len bytes.
        len = ms.Position
        bw.Close()
        ms.Close()
        buf = ms.GetBuffer
        ReDim Preserve buf(len - 1)

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(0, UShort))            '00 00
        m_bw.Write(CType(&HF503, UShort))       'F5 03
        ' Refers to the text-attribute object written by WriteTagTextAtr at the preceding ID.
        m_bw.Write(CType(ID - 1, UInteger))
        m_bw.Write(CType(&HF504, UShort))       'F5 04
        ' Declares the byte count of the data between F505 and F506, so it must equal buf.Length.
        m_bw.Write(CType(buf.Length, UInteger))
        m_bw.Write(CType(&HF505, UShort))       'F5 05
        m_bw.Write(buf, 0, buf.Length)
        m_bw.Write(CType(&HF506, UShort))       'F5 06
        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd
        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Text object, type 0x0A, at ID. The whole of txt becomes one paragraph framed by F5A1 and
    ''' F5A2, followed by F5D2, with no length prefix.
    ''' </summary>
    Private Function WriteText(ByVal ID As UInteger, ByVal txt As String) As Boolean
        Me.m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)        'ObjetcID
        m_bw.Write(CType(&HA, UShort)) '0A 00

        Dim line() As Byte = System.Text.Encoding.Unicode.GetBytes(txt)
        Dim buf() As Byte
        Dim len As Integer
        Dim ms As New IO.MemoryStream
        Dim bw As New IO.BinaryWriter(ms)
        bw.Write(CType(&HF5A1, UShort)) 'F5 A1
        bw.Write(CType(&H0, UInteger)) '00 00 00 00
        ' Raw UTF-16 bytes with no length. The reader relies on the F5A2 tag that follows to find
        ' the end.
        bw.Write(line, 0, line.Length)
        bw.Write(CType(&HF5A2, UShort)) 'F5 A2
        bw.Write(CType(&HF5D2, UShort)) 'F5 D2
        bw.Flush()
        len = ms.Position
        bw.Close()
        ms.Close()
        buf = ms.GetBuffer
        ReDim Preserve buf(len - 1)

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(0, UShort))            '00 00
        m_bw.Write(CType(&HF503, UShort))       'F5 03
        m_bw.Write(CType(ID - 1, UInteger))
        m_bw.Write(CType(&HF504, UShort))       'F5 04
        m_bw.Write(CType(buf.Length, UInteger))
        m_bw.Write(CType(&HF505, UShort))       'F5 05
        m_bw.Write(buf, 0, buf.Length)
        m_bw.Write(CType(&HF506, UShort))       'F5 06
        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd
        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Same layout as the single-string WriteText, but each element of lines becomes its own
    ''' paragraph frame in one shared data block.
    ''' </summary>
    Private Function WriteText(ByVal ID As UInteger, ByRef lines() As String) As Boolean
        Me.m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)        'ObjetcID
        m_bw.Write(CType(&HA, UShort)) '0A 00

        Dim line() As Byte
        Dim buf() As Byte
        Dim len As Integer
        Dim ms As New IO.MemoryStream
        Dim bw As New IO.BinaryWriter(ms)
        ' An empty array writes no frames. len is then 0, ReDim Preserve buf(-1) yields an empty
        ' array, and the F504 length is written as 0.
        For Each str As String In lines
            line = System.Text.Encoding.Unicode.GetBytes(str)
            bw.Write(CType(&HF5A1, UShort)) 'F5 A1
            bw.Write(CType(&H0, UInteger)) '00 00 00 00
            bw.Write(line, 0, line.Length)
            bw.Write(CType(&HF5A2, UShort)) 'F5 A2
            bw.Write(CType(&HF5D2, UShort)) 'F5 D2
            bw.Flush()
        Next
        len = ms.Position
        bw.Close()
        ms.Close()
        buf = ms.GetBuffer
        ReDim Preserve buf(len - 1)

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(0, UShort))            '00 00
        m_bw.Write(CType(&HF503, UShort))       'F5 03
        m_bw.Write(CType(ID - 1, UInteger))
        m_bw.Write(CType(&HF504, UShort))       'F5 04
        m_bw.Write(CType(buf.Length, UInteger))
        m_bw.Write(CType(&HF505, UShort))       'F5 05
        m_bw.Write(buf, 0, buf.Length)
        m_bw.Write(CType(&HF506, UShort))       'F5 06
        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd
        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Text-attribute object at ID with fixed formatting values. The next object, WriteText, refers
    ''' to it as its ID-1.
    ''' </summary>
    Private Function WriteTagTextAtr(ByVal ID As UInteger) As Boolean
        m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)        'ObjetcID

        'Tag BBStart
        m_bw.Write(CType(&HB, UShort))          '0B 00

        m_bw.Write(CType(&HF576, UShort))       'F5 76
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF577, UShort))       'F5 77
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF579, UShort))       'F5 79
        m_bw.Write(CType(&H1, UShort))          '01 00

        m_bw.Write(CType(&HF57A, UShort))       'F5 7A
        m_bw.Write(CType(&H0, UShort))          '00 00

        m_bw.Write(CType(&HF511, UShort))       'F5 11
        m_bw.Write(CType(&H4B, UShort))         '4B 00

        m_bw.Write(CType(&HF512, UShort))       'F5 12
        ' A signed Short, so -10 is stored in two's complement.
        m_bw.Write(CType(-10, Short))           'F6 FF

        m_bw.Write(CType(&HF513, UShort))       'F5 13
        m_bw.Write(CType(0, Short))            '00 00

        m_bw.Write(CType(&HF514, UShort))       'F5 14
        m_bw.Write(CType(0, Short))            '00 00

        m_bw.Write(CType(&HF515, UShort))           'F5 15 FontWeight
        m_bw.Write(CType(400, Short))               '90 01

        'F5 16 FontFaceName (UTF-16)
        Dim Buffer As Byte()
        m_bw.Write(CType(&HF516, UShort))           'F5 16
        ' The length written before the name is its UTF-16 byte count, which is twice the
        ' character count.
        Buffer = System.Text.Encoding.Unicode.GetBytes("Dutch801 Rm BT Roman")
        m_bw.Write(CType(Buffer.Length, Short))     'xx 00
        m_bw.Write(Buffer, 0, Buffer.Length)

        ' (長体と平体)
        m_bw.Write(CType(&HF517, UShort))       'F5 17
        m_bw.Write(CType(0, UInteger))          '00 00 00 00

        m_bw.Write(CType(&HF518, UShort))       'F5 18
        m_bw.Write(CType(&HFF, UInteger))       'FF 00 00 00

        m_bw.Write(CType(&HF519, UShort))       'F5 19
        m_bw.Write(CType(&H12, Short))          '12 00

        m_bw.Write(CType(&HF51A, UShort))       'F5 1A
        m_bw.Write(CType(0, Short))          '00 00

        m_bw.Write(CType(&HF5DD, UShort))       'F5 DD
        m_bw.Write(CType(0, Short))          '00 00

        m_bw.Write(CType(&HF51B, UShort))       'F5 1B
        m_bw.Write(CType(170, Short))          'AA 00 (170)

        m_bw.Write(CType(&HF51C, UShort))       'F5 1C
        m_bw.Write(CType(10, Short))            '0A 00 (10)

        m_bw.Write(CType(&HF51D, UShort))       'F5 1D
        m_bw.Write(CType(0, Short))          '00 00

        m_bw.Write(CType(&HF51E, UShort))       'F5 1E
        m_bw.Write(CType(0, Short))          '00 00

        m_bw.Write(CType(&HF5F1, UShort))       'F5 F1
        m_bw.Write(CType(0, Short))          '00 00

        m_bw.Write(CType(&HF5F2, UShort))       'F5 F2
        m_bw.Write(CType(0, UInteger))       '00 00 00 00

        ' (描画の終端)
        m_bw.Write(CType(&HF53C, UShort))       'F5 3C
        m_bw.Write(CType(1, Short))       '01 00
        m_bw.Write(CType(&HF53D, UShort))       'F5 3D
        m_bw.Write(CType(1, Short))       '01 00
        m_bw.Write(CType(&HF53E, UShort))       'F5 3E
        m_bw.Write(CType(0, Short))       '00 00

        m_bw.Write(CType(&HF575, UShort))       'F5 75
        m_bw.Write(CType(1, Short))       '01 00

        ' Fixed values copied as they stand, then the ObjectEnd tag.
        m_bw.Write(CType(&HF578, UShort))       'F5 78
        m_bw.Write(CType(0, UShort))       '00 00
        m_bw.Write(CType(0, UShort))       '00 00
        m_bw.Write(CType(&HF516, UShort))       'F5 16
        m_bw.Write(CType(0, Short))     '00 00
        m_bw.Write(CType(46, Short))          '2E 00
        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd

        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' ページのオブジェクトを書き込む
    ''' </summary>
    ''' <param name="ID"></param>
    ''' <param name="Img"></param>
    ''' <remarks></remarks>
    Private Sub WritePageImage(ByVal ID As UInteger, ByRef Img As Bitmap, ByVal Mime As CImageConv.eMime, ByVal Quality As Integer, ByVal Depth As Integer, ByVal dither As Integer, ByVal GrayMode As Integer)
        ' A picture page's five objects at ID to ID+4: image data, image, block, layout, page.
        ' Each later object refers back by offset from its own ID.
        WriteImageStream(ID, Img, Mime, Quality, Depth, dither, GrayMode)
        WriteImage(ID + 1)
        WriteBlock(ID + 2)
        WritePageLyout(ID + 3)
        WritePage(ID + 4)
    End Sub

    ''' <summary>
    ''' Image-data object, type 0x11. The F554 value records the encoding chosen by Mime, and the
    ''' encoded bytes follow between F505 and F506.
    ''' </summary>
    Private Function WriteImageStream(ByVal ID As UInteger, ByRef Img As Bitmap, ByVal Mime As CImageConv.eMime, ByVal Quality As Integer, ByVal Depth As Integer, ByVal dither As Integer, ByVal GrayMode As Integer) As Boolean
        m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        Dim buff() As Byte
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)        'ObjetcID
        m_bw.Write(CType(&H11, UShort)) '11 00

        buff = Nothing
        ' JPEG maps to 0x11, GIF to 0x14, and every other Mime value to 0x12, with the picture
        ' encoded as PNG.
        Select Case Mime
            Case CImageConv.eMime.JPEG
                m_bw.Write(CType(&HF554, UShort))
                m_bw.Write(CType(&H11, UShort))
                ' JPEG takes the caller's Quality at 24 bits; the Depth, dither and GrayMode
                ' arguments are not used.
                buff = CImageConv.GetSaveImageBuff(Img, CImageConv.eMime.JPEG, Quality, 24, CImageConv.eディザ.ディザなし, 0)
            Case CImageConv.eMime.GIF
                m_bw.Write(CType(&HF554, UShort))
                m_bw.Write(CType(&H14, UShort))
                ' GIF holds at most 8 bits per pixel, so a requested depth of 24 is lowered to 8.
                If Depth = 24 Then Depth = 8
                buff = CImageConv.GetSaveImageBuff(Img, CImageConv.eMime.GIF, Quality, Depth, CType(dither, CImageConv.eディザ), GrayMode)
            Case Else
                m_bw.Write(CType(&HF554, UShort))
                m_bw.Write(CType(&H12, UShort))
                buff = CImageConv.GetSaveImageBuff(Img, CImageConv.eMime.PNG, Quality, Depth, CType(dither, CImageConv.eディザ), GrayMode)
        End Select

        m_bw.Write(CType(&HF504, UShort))       'F5 04
        ' Declared byte count of the encoded picture. It must match the bytes written between F505
        ' and F506.
        m_bw.Write(CType(buff.Length, UInteger)) 'XX XX XX XX

        m_bw.Write(CType(&HF505, UShort))       'F5 05 ImageStream
        m_bw.Write(buff, 0, buff.Length)

        m_bw.Write(CType(&HF506, UShort))       'F5 06
        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd

        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Image object, type 0x0C. It places the data object at ID-1 on a full-screen rectangle.
    ''' </summary>
    Private Function WriteImage(ByVal ID As UInteger)
        m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)        'ObjetcID
        m_bw.Write(CType(&HC, UShort)) '0C 00

        ' The rectangle runs from 0,0 to ScreenWidth,ScreenHeight. F54B then repeats the size.
        m_bw.Write(CType(&HF54A, UShort))       'F5 4A
        m_bw.Write(CType(0, UShort)) '00 00
        m_bw.Write(CType(0, UShort)) '00 00
        m_bw.Write(ScreenWidth) 'XX XX
        m_bw.Write(ScreenHeight) 'YY YY

        m_bw.Write(CType(&HF54B, UShort))       'F5 4B
        m_bw.Write(ScreenWidth) 'XX XX
        m_bw.Write(ScreenHeight) 'YY YY

        m_bw.Write(CType(&HF54C, UShort))       'F5 4C
        m_bw.Write(CType(ID - 1, UInteger))     'StreamID

        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd

        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Block object, type 6. It wraps the image or text object at ID-1 and uses the block
    ''' attributes of object 4.
    ''' </summary>
    Private Function WriteBlock(ByVal ID As UInteger)
        m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)        'ObjetcID
        m_bw.Write(CType(&H6, UShort)) '06 00

        m_bw.Write(CType(&HF504, UShort))       'F5 04
        ' 6 bytes: the F503 tag (2) plus the 4-byte ID written between F505 and F506.
        m_bw.Write(CType(&H6, UInteger))

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(&H0, UShort)) '00 00

        m_bw.Write(CType(&HF503, UShort))       'F5 03
        ' 4 is the ID of the object written by WriteTagBlockAtr.
        m_bw.Write(CType(&H4, UInteger)) '04 00 00 00

        m_bw.Write(CType(&HF505, UShort))       'F5 05
        m_bw.Write(CType(&HF503, UShort))       'F5 03
        m_bw.Write(CType(ID - 1, UInteger))      'ID
        m_bw.Write(CType(&HF506, UShort))       'F5 06

        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd

        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Layout object, type 0x1A, naming the block at ID-1 in a 24-byte data section.
    ''' </summary>
    Private Function WritePageLyout(ByVal ID As UInteger)
        m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)        'ObjetcID
        m_bw.Write(CType(&H1A, UShort)) '1A 00

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(&H82, UShort)) '82 00

        m_bw.Write(CType(&HF504, UShort))       'F5 04
        ' 0x18 = 24 bytes: six 4-byte values (the count 1, ID-1 and four zeros).
        m_bw.Write(CType(&H18, UInteger))        '18 00 00 00

        m_bw.Write(CType(&HF505, UShort))       'F5 05
        m_bw.Write(CType(&H1, UInteger)) '01 00 00 00

        m_bw.Write(CType(ID - 1, UInteger))
        m_bw.Write(CType(&H0, UInteger))
        m_bw.Write(CType(&H0, UInteger))
        m_bw.Write(CType(&H0, UInteger))
        m_bw.Write(CType(&H0, UInteger))

        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd

        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Page object, type 2. It points to the layout at ID-1, lists the objects it uses, and places
    ''' the block at ID-2.
    ''' </summary>
    Private Function WritePage(ByVal ID As UInteger)
        m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)        'ObjetcID
        m_bw.Write(CType(&H2, UShort)) '02 00

        m_bw.Write(CType(&HF502, UShort))       'F5 02 SetPageLayoutID
        m_bw.Write(CType(ID - 1, UInteger))

        m_bw.Write(CType(&HF50B, UShort))       'F5 0B
        m_bw.Write(CType(5, UShort)) '05 00

        ' Five IDs: the two shared attribute objects 3 and 4, then this page's ID-4 (picture data
        ' or text attributes), ID-3 (image or text) and ID-2 (block).
        m_bw.Write(CType(3, UInteger))
        m_bw.Write(CType(4, UInteger))
        m_bw.Write(CType(ID - 4, UInteger))
        m_bw.Write(CType(ID - 3, UInteger))
        m_bw.Write(CType(ID - 2, UInteger))

        m_bw.Write(CType(&HF503, UShort))       'F5 03
        m_bw.Write(CType(3, UInteger)) '03 00 00 00

        '開始
        m_bw.Write(CType(&HF504, UShort))       'F5 04
        ' 0xE = 14 bytes between F505 and F506: F546 and its value (4), F547 and its value (4),
        ' F503 (2) and the 4-byte block ID.
        m_bw.Write(CType(&HE, UInteger))

        m_bw.Write(CType(&HF52B, UShort))       'F5 2B
        m_bw.Write(CType(0, UShort))

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(0, UShort))

        m_bw.Write(CType(&HF57C, UShort))       'F5 7C
        m_bw.Write(CType(5, UInteger))

        m_bw.Write(CType(&HF505, UShort))       'F5 05
        m_bw.Write(CType(&HF546, UShort))       'F5 46
        m_bw.Write(CType(0, UShort))
        m_bw.Write(CType(&HF547, UShort))       'F5 47
        m_bw.Write(CType(0, UShort))
        m_bw.Write(CType(&HF503, UShort))       'F5 03
        m_bw.Write(CType(ID - 2, UInteger))
        m_bw.Write(CType(&HF506, UShort))       'F5 06

        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd

        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Page-list object at ID, type 0x1A, holding one entry per page. For 2 pages it lists 10 and
    ''' 15, each followed by the value 1.
    ''' </summary>
    Private Function WriteTagPageCount(ByVal ID As UInteger, ByVal PageCount As Integer)
        m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)         'ObjetcID
        m_bw.Write(CType(&H1A, UShort)) '1A 00

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(&H81, UShort))

        m_bw.Write(CType(&HF504, UShort))       'F5 04
        ' 4 bytes for the count plus 6 per page (a 4-byte ID and a 2-byte value). For 2 pages that
        ' is 16.
        m_bw.Write(CType(m_Count * 6 + 4, UInteger))

        'PutObjData
        m_bw.Write(CType(&HF505, UShort))       'F5 05
        m_bw.Write(CType(m_Count, UInteger))
        For i As Integer = 0 To m_Count - 1
            ' i*5+10 is page i's page object ID (base i*5+6, plus 4).
            m_bw.Write(CType(i * 5 + 10, UInteger))
            m_bw.Write(CType(&H1, UShort))
        Next
        m_bw.Write(CType(&HF506, UShort))       'F5 06

        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd
        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Page tree, fixed ID 5, written last among the pages. It points to the page list at
    ''' PageCountID and lists every page object ID.
    ''' </summary>
    Private Function WriteTagPageTree(ByVal PageCountID As UInteger)
        m_bw.Flush()
        Dim lID As UInteger = 5
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(lID)         'ObjetcID
        m_bw.Write(CType(&H1, UShort)) '01 00

        m_bw.Write(CType(&HF502, UShort))       'F5 02
        m_bw.Write(PageCountID)

        m_bw.Write(CType(&HF55C, UShort))       'F5 5C
        ' The count is written as 2 bytes here, unlike the 4-byte count in WriteTagPageCount.
        m_bw.Write(CType(m_Count, UShort))

        For i As Integer = 0 To m_Count - 1
            m_bw.Write(CType(i * 5 + 10, UInteger))
        Next

        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd
        SetObjectIndex(lID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Return True
    End Function

    ''' <summary>
    ''' Book-attribute object, type 0x1C, with fixed values. Its ID becomes the header's root
    ''' object.
    ''' </summary>
    Private Function WriteTagBookAtr(ByVal ID As UInteger)
        m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)         'ObjetcID
        m_bw.Write(CType(&H1C, UShort)) '1C 00

        m_bw.Write(CType(&HF575, UShort))       'F5 75
        m_bw.Write(CType(&H1, UShort))

        m_bw.Write(CType(&HF576, UShort))       'F5 76
        m_bw.Write(CType(&H0, UShort)) ' 左右開き

        m_bw.Write(CType(&HF577, UShort))       'F5 77
        m_bw.Write(CType(&H1, UShort))

        m_bw.Write(CType(&HF578, UShort))       'F5 78
        m_bw.Write(CType(&H0, UShort))
        m_bw.Write(CType(&H0, UShort))
        m_bw.Write(CType(&HF516, UShort))       'F5 16
        m_bw.Write(CType(&H0, UShort))
        m_bw.Write(CType(&H3001, UShort))

        m_bw.Write(CType(&HF579, UShort))       'F5 79
        m_bw.Write(CType(&H1, UShort))

        m_bw.Write(CType(&HF57A, UShort))       'F5 7A
        m_bw.Write(CType(&H10, UShort)) ' 0x10

        m_bw.Write(CType(&HF57B, UShort))       'F5 7B
        m_bw.Write(CType(&H5, UInteger))

        m_bw.Write(CType(&HF5DA, UShort))       'F5 DA
        m_bw.Write(CType(&H2, UShort))

        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd

        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        ' Stored for the final header rewrite in EndLRF.
        Me.m_LrfHeader.RootObjectID = ID
        Return True
    End Function

    ''' <summary>
    ''' WriteHeaderInfo defines the byte layout, not this declaration order. The LRF field is never
    ''' written; a constant is written in its place.
    ''' </summary>
    Public Structure sLrfHeader
        Dim LRF As ULong
        Dim Version As UShort '&H3E8 (1000)
        Dim ObfuscationKey As UShort
        Dim RootObjectID As UInteger
        Dim ObjectCount As UInteger
        Dim ObjectIndexOffset As ULong
        Dim Direction As UShort
        Dim DPI As UShort
        Dim ScreenWidth As UShort
        Dim ScreenHeight As UShort
        Dim ColorDepth As UShort
        Dim TocObjectID As UInteger
        Dim TocObjectOffset As UInteger
        Dim DocInfoCompSize As UShort
        Dim ThumbnailType As UShort
        Dim ThumbnailSize As UInteger
    End Structure
    ''' <summary>
    ''' One object-index entry. WriteObjectInfo writes it as 16 bytes, with a trailing zero.
    ''' </summary>
    Public Structure sObjectIndex
        Dim ID As UInteger
        Dim Offset As UInteger
        Dim Lengs As UInteger
    End Structure

    ''' <summary>
    ''' TOC object, type 0x1E. The outline bytes are built first so that their length can be written
    ''' before them.
    ''' </summary>
    Private Function WriteTagToc(ByVal ID As UInteger)
        m_bw.Flush()
        Dim ObjectStartIndex As UInteger
        ObjectStartIndex = CType(m_bw.BaseStream.Position, UInteger)
        Dim Buff() As Byte
        Buff = GetOutlineBuff(Outline)
        m_bw.Write(CType(&HF500, UShort))       'F5 00 Tag ObjectStart
        m_bw.Write(ID)         'ObjetcID
        m_bw.Write(CType(&H1E, UShort)) '1E 00

        m_bw.Write(CType(&HF504, UShort))       'F5 04
        m_bw.Write(CType(Buff.Length, UInteger)) ' XX XX XX XX

        m_bw.Write(CType(&HF554, UShort))       'F5 54
        m_bw.Write(CType(&H51, UShort))

        m_bw.Write(CType(&HF505, UShort))       'F5 05
        m_bw.Write(Buff, 0, Buff.Length)

        m_bw.Write(CType(&HF506, UShort))       'F5 06

        m_bw.Write(CType(&HF501, UShort))       'F5 01 ObjectEnd

        SetObjectIndex(ID, ObjectStartIndex, CType(Me.m_bw.BaseStream.Position - ObjectStartIndex, UInteger))
        Me.m_LrfHeader.TocObjectID = ID
        ' Absolute start offset of this object, placed into the header by the final rewrite.
        Me.m_LrfHeader.TocObjectOffset = ObjectStartIndex
        Return True
    End Function

    ''' <summary>
    ''' Builds the table: a 4-byte entry count, then one 4-byte offset per entry measured from the
    ''' first entry, then the entries. With no entries it is just the 4-byte count 0.
    ''' </summary>
    Private Function GetOutlineBuff(ByRef arry As System.Collections.ArrayList) As Byte()
        Dim rv() As Byte
        Dim ms As New IO.MemoryStream
        Dim bw As New IO.BinaryWriter(ms)
        If arry.Count = 0 Then
            bw.Write(CType(0, UInt32))
        Else
            bw.Write(CType(arry.Count, UInt32))
            Dim a As UInteger = 0
            Dim buff() As Byte
            For i As Integer = 0 To arry.Count - 1
                buff = GetIndexPageBuff(CStr(arry(i)))
                ' Running offset. Entries of 20 and 26 bytes give offsets 0 and 20.
                bw.Write(a)
                a = a + buff.Length
            Next
            For i As Integer = 0 To arry.Count - 1
                ' The entries are built a second time rather than kept from the first pass. Both
                ' passes give identical bytes, so the offsets stay valid.
                buff = GetIndexPageBuff(CStr(arry(i)))
                bw.Write(buff, 0, buff.Length)
            Next
        End If
        bw.Flush()
        Dim len As Long = ms.Position
        bw.Close()
        ms.Close()
        rv = ms.GetBuffer
        ' The count is always written, so len is at least 4 and the trim never gets a negative
        ' size.
        ReDim Preserve rv(len - 1)
        Return rv
    End Function

    Private Function GetIndexPageBuff(ByVal outline As String) As Byte()
        ' The limit of 2 keeps commas inside the name. "3,A,B" gives page 3 and name "A,B".
        Dim ary() As String = outline.Split(New Char() {","c}, 2)
        ' The page part must convert to Integer. Entries made by Image2Doc and Text2LRF always
        ' start with m_Count.
        Return GetIndexPageBuff(CType(ary(0), Integer), ary(1))
    End Function
    ''' <summary>
    ''' Entry layout: page object ID, block ID, 2-byte name length in bytes, UTF-16 name. For
    ''' "1,Intro" this gives 15, 13, 10, then 10 bytes, 20 bytes in all.
    ''' </summary>
    Private Function GetIndexPageBuff(ByVal page As Integer, ByVal name As String) As Byte()
        Dim rv() As Byte
        Dim ms As New IO.MemoryStream
        Dim bw As New IO.BinaryWriter(ms)
        bw.Write(CType(page * 5 + 10, UInt32))
        bw.Write(CType(page * 5 + 8, UInt32))
        Dim ary() As Byte = System.Text.Encoding.Unicode.GetBytes(name)
        bw.Write(CType(ary.Length, UInt16))
        bw.Write(ary, 0, ary.Length)
        bw.Flush()
        Dim len As Long = ms.Position
        bw.Close()
        ms.Close()
        rv = ms.GetBuffer
        ReDim Preserve rv(len - 1)
        Return rv
    End Function

    ''' <summary>
    ''' Writes the fixed 84-byte header at offset 0: 8+2+2+4+4+4+8+4 = 36, then 6 and 6 bytes, 20
    ''' zero bytes, 4+4+2, and 2+4 for the thumbnail fields. It leaves the position at 84.
    ''' </summary>
    Private Function WriteHeaderInfo(ByRef lLrfHeader As sLrfHeader) As Boolean
        Dim tgtVal As ULong
        ' Seeking back to 0 lets EndLRF overwrite the provisional header in place.
        m_bw.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        tgtVal = &H460052004CUL
        m_bw.Write(tgtVal) 'LRF
        m_bw.Write(lLrfHeader.Version) '&H3E8 (1000)
        m_bw.Write(lLrfHeader.ObfuscationKey)
        m_bw.Write(lLrfHeader.RootObjectID)
        m_bw.Write(lLrfHeader.ObjectCount)
        m_bw.Write(CType(0, UInteger)) '00 00 00 00
        m_bw.Write(lLrfHeader.ObjectIndexOffset)
        m_bw.Write(CType(0, UInteger)) '00 00 00 00

        m_bw.Write(lLrfHeader.Direction)
        m_bw.Write(lLrfHeader.DPI)
        m_bw.Write(CType(0, UShort))

        m_bw.Write(lLrfHeader.ScreenWidth)
        m_bw.Write(lLrfHeader.ScreenHeight)
        m_bw.Write(lLrfHeader.ColorDepth) '***colordepth

        For i As Integer = 1 To 10
            m_bw.Write(CType(0, UInt16))
        Next

        m_bw.Write(lLrfHeader.TocObjectID)
        m_bw.Write(lLrfHeader.TocObjectOffset)
        m_bw.Write(lLrfHeader.DocInfoCompSize)

        ' Version is set to 1000 in StartLRF, so the thumbnail fields are always written and the
        ' header size stays 84 in both writes.
        If lLrfHeader.Version >= 800 Then
            m_bw.Write(lLrfHeader.ThumbnailType)
            m_bw.Write(lLrfHeader.ThumbnailSize)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Appends one index entry. Each call reallocates m_ObjectIndex one element larger and copies
    ''' the existing entries.
    ''' </summary>
    Private Sub SetObjectIndex(ByVal ID As UInteger, ByVal Offset As UInteger, ByVal Lengs As UInteger)
        ReDim Preserve m_ObjectIndex(m_ObjectCount)
        With m_ObjectIndex(m_ObjectCount)
            .ID = ID
            .Offset = Offset
            .Lengs = Lengs
        End With
        m_ObjectCount += 1
    End Sub

    ''' <summary>
    ''' Writes a JPEG of Img at a tenth of its size at the current position (quality argument 80)
    ''' and records its type and size in lLrfHeader. It must run right after the book details so
    ''' the thumbnail follows them in the file.
    ''' </summary>
    Public Function WriteThumbnail(ByVal Img As Bitmap, ByRef lLrfHeader As sLrfHeader) As Boolean
        Dim thum As Bitmap
        thum = Img.GetThumbnailImage(Img.Width / 10, Img.Height / 10, Nothing, IntPtr.Zero)
        Dim buf() As Byte
        buf = CImageConv.GetSaveImageBuff(thum, CImageConv.eMime.JPEG, 80, 24, CImageConv.eディザ.ディザなし, 0)
        thum.Dispose()
        ' 0x11 is the same code WriteImageStream uses for JPEG.
        lLrfHeader.ThumbnailType = &H11
        ' lLrfHeader is ByRef, so these values reach m_LrfHeader, and the final header carries
        ' them.
        lLrfHeader.ThumbnailSize = buf.Length
        m_bw.Write(buf, 0, buf.Length)
        Return True
    End Function

    ''' <summary>
    ''' Appends the object index at the current end of the file, in write order, and records its
    ''' start offset and the entry count in m_LrfHeader for the header rewrite.
    ''' </summary>
    Private Function WriteObjectInfo() As Boolean
        m_bw.Flush()
        m_LrfHeader.ObjectCount = m_ObjectCount
        ' Taken after Flush, so it is the exact offset of the first index entry.
        m_LrfHeader.ObjectIndexOffset = m_bw.BaseStream.Position()
        For cnt As Integer = 0 To m_ObjectCount - 1
            m_bw.Write(m_ObjectIndex(cnt).ID)
            m_bw.Write(m_ObjectIndex(cnt).Offset)
            m_bw.Write(m_ObjectIndex(cnt).Lengs)
            m_bw.Write(CType(0, UInteger))
        Next
    End Function

    ''' <summary>
    ''' Builds the book-details XML from m_DocInfo. Apart from BookID, field values pass through
    ''' EncEntity, so &amp;, ", &lt; and &gt; in the data cannot break the markup.
    ''' </summary>
    Public Function GetDocInfoText() As String
        Dim rvString As String
        rvString = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " ?>"

        rvString += vbCrLf & "<Info version=" & Chr(34) & EncEntity(m_DocInfo.Version) & Chr(34) & ">"
        rvString += vbCrLf & "<BookInfo>"

        rvString += vbCrLf & "<Title reading=" & Chr(34) & EncEntity(m_DocInfo.TitleReading) & Chr(34) & ">"
        rvString += EncEntity(m_DocInfo.Title)
        rvString += "</Title>"

        rvString += vbCrLf & "<Author reading=" & Chr(34) & EncEntity(m_DocInfo.AuthorReading) & Chr(34) & ">"
        rvString += EncEntity(m_DocInfo.Author)
        rvString += "</Author>"

        rvString += vbCrLf & "<BookID>"
        rvString += m_DocInfo.BookID
        rvString += "</BookID>"
        ' The ISBN block is emitted only when Version is exactly "1.1".
        If m_DocInfo.Version = "1.1" Then
            rvString += vbCrLf & "<ProductIdentifier>"
            rvString += vbCrLf & "<ISBNPrintable>"
            rvString += EncEntity(m_DocInfo.ISBNPrintable)
            rvString += "</ISBNPrintable>"

            rvString += vbCrLf & "<ISBNValue>"
            rvString += EncEntity(m_DocInfo.ISBNValue)
            rvString += "</ISBNValue>"
            rvString += vbCrLf & "</ProductIdentifier>"
        End If

        rvString += vbCrLf & "<Publisher reading=" & Chr(34) & EncEntity(m_DocInfo.PublisherReading) & Chr(34) & ">"
        rvString += EncEntity(m_DocInfo.Publisher)
        rvString += "</Publisher>"

        rvString += vbCrLf & "<Label reading=" & Chr(34) & EncEntity(m_DocInfo.LabelReading) & Chr(34) & ">"
        rvString += EncEntity(m_DocInfo.Label)
        rvString += "</Label>"

        ' Empty categories are left out entirely, so zero to three Category elements appear.
        If m_DocInfo.Category1 <> "" Then
            rvString += vbCrLf & "<Category>"
            rvString += EncEntity(m_DocInfo.Category1)
            rvString += "</Category>"
        End If

        If m_DocInfo.Category2 <> "" Then
            rvString += vbCrLf & "<Category>"
            rvString += EncEntity(m_DocInfo.Category2)
            rvString += "</Category>"
        End If

        If m_DocInfo.Category3 <> "" Then
            rvString += vbCrLf & "<Category>"
            rvString += EncEntity(m_DocInfo.Category3)
            rvString += "</Category>"
        End If

        rvString += vbCrLf & "<Classification>"
        rvString += EncEntity(m_DocInfo.Classification)
        rvString += "</Classification>"

        rvString += vbCrLf & "<FreeText>"
        ' FreeText is followed by two line breaks before its closing tag.
        rvString += EncEntity(m_DocInfo.FreeText) & vbCrLf
        rvString += vbCrLf & "</FreeText>"

        rvString += vbCrLf & "</BookInfo>"

        rvString += vbCrLf & "<DocInfo>"

        rvString += vbCrLf & "<Language>"
        rvString += EncEntity(m_DocInfo.Language)
        rvString += "</Language>"

        rvString += vbCrLf & "<Creator>"
        rvString += EncEntity(m_DocInfo.Creator)
        rvString += "</Creator>"

        rvString += vbCrLf & "<CreationDate>"
        rvString += EncEntity(m_DocInfo.CreationDate)
        rvString += "</CreationDate>"

        rvString += vbCrLf & "<Producer>"
        rvString += EncEntity(m_DocInfo.Producer)
        rvString += "</Producer>"

        rvString += vbCrLf & "<Page>"
        rvString += EncEntity(m_DocInfo.Page)
        rvString += "</Page>"
        rvString += vbCrLf & "</DocInfo>"
        rvString += vbCrLf & "</Info>" & vbCrLf
        Return rvString
    End Function

    ''' <summary>
    ''' &amp; is replaced first so that the &amp; in the entities added afterwards is not escaped
    ''' again. For example, "a&lt;b&amp;c" becomes "a&amp;lt;b&amp;amp;c".
    ''' </summary>
    Public Shared Function EncEntity(ByVal txt As String) As String
        txt = Replace(txt, "&", "&amp;")
        txt = Replace(txt, Chr(34), "&quot;")
        txt = Replace(txt, ">", "&gt;")
        txt = Replace(txt, "<", "&lt;")
        Return txt
    End Function
    ''' <summary>
    ''' &amp;amp; is decoded last, so "&amp;amp;lt;" becomes "&amp;lt;" rather than "&lt;". This
    ''' reverses EncEntity exactly.
    ''' </summary>
    Public Shared Function DeEntity(ByVal txt As String) As String
        txt = Replace(txt, "&quot;", Chr(34))
        txt = Replace(txt, "&gt;", ">")
        txt = Replace(txt, "&lt;", "<")
        txt = Replace(txt, "&amp;", "&")
        Return txt
    End Function


End Class
