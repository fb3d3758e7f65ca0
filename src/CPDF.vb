''' <summary>
''' Builds the PDF in one pass, so the call order matters: call SetPageInfo once for every page,
''' then StartPDF, then Image2Doc once per page in the same order, then EndPDF. EndCancel abandons
''' the file instead. Object numbers are never looked up; they are computed from counts, so the page
''' count and the order of calls must match exactly.
''' </summary>
Public Class CPDF
    ''' <summary>
    ''' Number of images written so far. It gives the next image its /Im name, which must equal the
    ''' page index that StartPDF used in that page's resource entry.
    ''' </summary>
    Private m_Count As Int32 = 0
    Private m_ImageCount As Int32 = 0
    Private m_Filename As String
    Private m_AStream As System.IO.FileStream
    Private m_DirectionR2L As Boolean
    ''' <summary>
    ''' Zero-based index of the next object to write; the PDF object number is always ObjectIndex +
    ''' 1.
    ''' </summary>
    Private ObjectIndex As UInt32
    ''' <summary>
    ''' Slot i holds the byte offset of object i + 1 for the cross-reference table. It is resized to
    ''' exactly ObjectIndex + 1 slots after each object.
    ''' </summary>
    Private ObjectPosArray(100) As UInt32
    Private iErrCount As UInt32 = 0
    ''' <summary>
    ''' Stored as the first field of each page record. MakeOutline adds 3 to it to get the page's
    ''' object number, so it has to start at zero and count pages in order.
    ''' </summary>
    Private SaveCount As Int32 = 0
    Private PageInfos As New System.Collections.ArrayList
    Private m_DocInfo As CDocInfo.sDocInfo

    Public Sub SetPageInfo(ByVal memo As String, ByVal width As Int32, ByVal height As Int32)
        ' StartPDF and MakeOutline split this record on commas and read its fields by position: 0
        ' is the index, 1 the width, 2 the height and 3 the memo. The memo comes last and is split
        ' off with a limit of 4, so commas inside it stay in it.
        Me.PageInfos.Add(Me.SaveCount.ToString + "," + width.ToString + "," + height.ToString + "," + memo)
        Me.SaveCount += 1
    End Sub

	''' <summary>
	''' Writes the header, the catalog (object 1), the page tree (object 2) and one page object per
	''' recorded page. The page objects point ahead to image and contents objects that Image2Doc
	''' writes later. Returns False after a message box if the file cannot be created.
	''' </summary>
	Public Function StartPDF(ByVal DocInfo As CDocInfo.sDocInfo, ByVal DirectionR2L As Boolean, ByVal Filename As String) As Boolean
		Dim imagetop As UInt32
		Dim Kids As String

		m_Count = 0
		' The page count is fixed here, so pages recorded after this call are left out of the page
		' tree.
		m_ImageCount = PageInfos.Count
		m_DocInfo = DocInfo
		m_DirectionR2L = DirectionR2L
		m_Filename = Filename

		ObjectIndex = 0
		Try
			m_AStream = New System.IO.FileStream(Filename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
		Catch Apex As Exception
			MsgBox(System.IO.Path.GetFileName(Filename) + "を作成することができませんでした。", MsgBoxStyle.Exclamation)
			Return (False)
		End Try

		FPrintF(m_AStream, "%PDF-1.2" & vbCrLf)
		' The header is written first, so object 1's recorded offset falls after it.
		ObjectPosArray(ObjectIndex) = CUInt(m_AStream.Position)

		FPrintF(m_AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)
		FPrintF(m_AStream, "<<" & vbCrLf)
		FPrintF(m_AStream, "/Type /Catalog" & vbCrLf)
		If (DirectionR2L) Then
			FPrintF(m_AStream, "/ViewerPreferences<</Direction/R2L>>" & vbCrLf)
		End If
		FPrintF(m_AStream, "/Pages 2 0 R" & vbCrLf)
		FPrintF(m_AStream, ">>" & vbCrLf)
		FPrintF(m_AStream, "endobj" & vbCrLf)

		ObjectIndex += 1
		ReDim Preserve ObjectPosArray(ObjectIndex)
		' ObjectIndex is 1 here, so the first page object is number 3.
		imagetop = ObjectIndex + 2
		ObjectPosArray(ObjectIndex) = CUInt(m_AStream.Position)


		FPrintF(m_AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)
		FPrintF(m_AStream, "<<" & vbCrLf)
		FPrintF(m_AStream, "/Type /Pages" & vbCrLf)
		Kids = ""

		' With three pages this builds " 3 0 R  4 0 R  5 0 R ".
		For I As Int32 = 0 To m_ImageCount - 1
			Kids &= " " + (imagetop + I).ToString + " 0 R "
		Next I

		FPrintF(m_AStream, "/Kids [" & Kids & "]" & vbCrLf)
		FPrintF(m_AStream, "/Count " & m_ImageCount.ToString() & vbCrLf)
		FPrintF(m_AStream, ">>" & vbCrLf)
		FPrintF(m_AStream, "endobj" & vbCrLf)

		ObjectIndex += 1
		ReDim Preserve ObjectPosArray(ObjectIndex)

		Dim page As Int32
		Dim PageNo As Int32
		Dim Memo As String
		Dim Width, Height As String
		For page = (0) To (m_ImageCount - 1)
			PageNo = PageInfos.Item(page).split(",")(0)
			Memo = Split(PageInfos.Item(page), ",", 4)(3)
			Width = PageInfos.Item(page).split(",")(1)
			Height = PageInfos.Item(page).split(",")(2)

			ObjectPosArray(ObjectIndex) = CUInt(m_AStream.Position)

			FPrintF(m_AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)
			FPrintF(m_AStream, "<<" & vbCrLf)
			FPrintF(m_AStream, "/Type /Page" & vbCrLf)
			FPrintF(m_AStream, "/Parent 2 0 R" & vbCrLf)
			FPrintF(m_AStream, "/Resources" & vbCrLf)
			FPrintF(m_AStream, "<<" & vbCrLf)
			' Each image uses three objects (image, contents, length) placed after all page
			' objects. With two pages, page 0 uses image 5 and contents 6, and page 1 uses image 8
			' and contents 9.
			FPrintF(m_AStream, "/XObject << /Im" + page.ToString + " " + (imagetop + m_ImageCount + (page * 3)).ToString + " 0 R >>" & vbCrLf)
			FPrintF(m_AStream, "/ProcSet [ /PDF /ImageC ]" & vbCrLf)
			FPrintF(m_AStream, ">>" & vbCrLf)
			' The MediaBox comes from the SetPageInfo size, while the content stream scales to the
			' bitmap's pixel size. The image fills the page only when the two agree.
			FPrintF(m_AStream, "/MediaBox [ 0 0 " & Width & " " & Height & " ]" & vbCrLf)
			FPrintF(m_AStream, "/Contents " & (imagetop + m_ImageCount + (page * 3) + 1).ToString & " 0 R" & vbCrLf)
			FPrintF(m_AStream, ">>" & vbCrLf)
			FPrintF(m_AStream, "endobj" & vbCrLf)
			ObjectIndex += 1
			ReDim Preserve ObjectPosArray(ObjectIndex)
		Next page
		Return (True)

    End Function
    ''' <summary>
    ''' Encodes the bitmap and writes it as an image XObject at the current object number.
    ''' Write_ContentsObject then adds its contents and length objects. That makes three objects per
    ''' call, which matches the page * 3 arithmetic in StartPDF.
    ''' </summary>
    Public Sub Image2Doc(ByRef Img As System.Drawing.Bitmap, ByVal Mime As CImageConv.eMime, ByVal Quality As Int32, ByVal Depth As Int32, ByVal dither As Int32, ByVal GrayMode As Int32)
        Dim Buff() As Byte = Nothing

        Select Case Mime
            Case CImageConv.eMime.JPEG
                Buff = Image2JpegBuff(Img, Quality)
            Case Else
                Buff = Image2ZlibBuff(Img, Depth, dither, GrayMode)
		End Select

		ObjectPosArray(ObjectIndex) = CUInt(m_AStream.Position)
		FPrintF(m_AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)
		FPrintF(m_AStream, "<<" & vbCrLf)
		FPrintF(m_AStream, "/Type /XObject" & vbCrLf)
		FPrintF(m_AStream, "/Subtype /Image" & vbCrLf)
		FPrintF(m_AStream, "/Name /Im" + m_Count.ToString + vbCrLf)

		FPrintF(m_AStream, "/Width " + Img.Width.ToString + vbCrLf)
		FPrintF(m_AStream, "/Height " + Img.Height.ToString + vbCrLf)

		Select Case Mime
			Case CImageConv.eMime.JPEG
				FPrintF(m_AStream, "/Filter [/DCTDecode]" & vbCrLf)
				FPrintF(m_AStream, "/ColorSpace /DeviceRGB" & vbCrLf)
				FPrintF(m_AStream, "/BitsPerComponent 8" & vbCrLf)
			Case Else
				FPrintF(m_AStream, "/Filter [/FlateDecode]" & vbCrLf)
				' Depth 24 gives RGB at 8 bits. Any other depth is written as grayscale with Depth
				' bits per component; for example, Depth 1 gives /BitsPerComponent 1.
				Select Case Depth
					Case 24
						FPrintF(m_AStream, "/ColorSpace /DeviceRGB" & vbCrLf)
						FPrintF(m_AStream, "/BitsPerComponent 8" & vbCrLf)
					Case Else
						FPrintF(m_AStream, "/ColorSpace /DeviceGray" & vbCrLf)
						FPrintF(m_AStream, "/BitsPerComponent " + Depth.ToString + vbCrLf)
				End Select
		End Select

        FPrintF(m_AStream, "/Length " & Buff.Length.ToString & " >>" & vbCrLf)
        FPrintF(m_AStream, "stream" & vbCrLf)
        m_AStream.Write(Buff, 0, Buff.Length)
        FPrintF(m_AStream, "endstream" & vbCrLf)
        FPrintF(m_AStream, "endobj" & vbCrLf)
        ObjectIndex += 1
        ReDim Preserve ObjectPosArray(ObjectIndex)
        ' Write_ContentsObject receives the ObjectIndex field ByRef and advances it by two.
        ' Converting the width, height or count to UInt16 throws an OverflowException above 65535.
        Write_ContentsObject(m_AStream, ObjectPosArray, ObjectIndex, CType(Img.Width, UInt16), CType(Img.Height, UInt16), (CType(m_Count, UInt16)))
        m_Count += 1

    End Sub
    ''' <summary>
    ''' Writes the Info object, the cross-reference table and the trailer. If any pages were
    ''' recorded, MakeOutline then appends an incremental update after the first %%EOF that adds the
    ''' bookmarks.
    ''' </summary>
    Public Sub EndPDF()
        Dim SavePnt As Int32
        ' Keeps the Info object's index, so the trailer's /Info is SavePnt + 1.
        SavePnt = CType(ObjectIndex, Int32)
        ObjectPosArray(ObjectIndex) = CUInt(m_AStream.Position)
        FPrintF(m_AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)
        FPrintF(m_AStream, "<<" & vbCrLf)
        FPrintF(m_AStream, "/CreationDate (D:" & Now.ToString("yyyyMMddHHmmss") & "+09'00')" & vbCrLf)
        If m_DocInfo.Title <> "" Then FPrintF(m_AStream, "/Title " + GetHexString(m_DocInfo.Title) & vbCrLf)
        If m_DocInfo.Author <> "" Then FPrintF(m_AStream, "/Author " + GetHexString(m_DocInfo.Author) & vbCrLf)
        If m_DocInfo.Creator <> "" Then FPrintF(m_AStream, "/Creator " + GetHexString(m_DocInfo.Creator) & vbCrLf)
        FPrintF(m_AStream, ">>" & vbCrLf)
        FPrintF(m_AStream, "endobj" & vbCrLf)

        ObjectIndex += 1
        ReDim Preserve ObjectPosArray(ObjectIndex)
        ' This slot holds where the xref begins. Write_CrossReferenceTable lists the slots before
        ' it and startxref prints it.
        ObjectPosArray((ObjectIndex)) = CUInt(m_AStream.Position)


        Write_CrossReferenceTable(m_AStream, ObjectPosArray, CType(ObjectIndex, Int32))

        FPrintF(m_AStream, "trailer" & vbCrLf)
        FPrintF(m_AStream, "<<" & vbCrLf)
        FPrintF(m_AStream, "/Size " & (ObjectIndex + 1).ToString & vbCrLf)
        FPrintF(m_AStream, "/Info " & (SavePnt + 1).ToString & " 0 R" & vbCrLf)
        FPrintF(m_AStream, "/Root 1 0 R" + vbCrLf)
        FPrintF(m_AStream, ">>" & vbCrLf)
        FPrintF(m_AStream, "startxref" & vbCrLf)
        FPrintF(m_AStream, "" & ObjectPosArray((ObjectIndex)).ToString & vbCrLf)
        FPrintF(m_AStream, "%%EOF" & vbCrLf)
        If (Me.PageInfos.Count > 0) Then
            ' The offset of this first xref is passed in, so the appended trailer can point back
            ' to it with /Prev.
            Me.MakeOutline(m_AStream, ObjectPosArray, ObjectIndex, ObjectPosArray(ObjectIndex))
        End If
        m_AStream.Close()

    End Sub

    ''' <summary>
    ''' Closes the stream without writing a trailer, which leaves the partial file on disk.
    ''' </summary>
    Public Sub EndCancel()
        If Not (m_AStream Is Nothing) Then
            m_AStream.Close()
            m_AStream.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Encodes the bitmap to JPEG in memory with 24-bit colour depth and the given quality. The
    ''' bytes are written unchanged as DCTDecode stream data.
    ''' </summary>
    Private Function Image2JpegBuff(ByRef Img As System.Drawing.Bitmap, ByVal Quality As Int32) As Byte()
        Dim QualityEncoder As System.Drawing.Imaging.EncoderParameters
        Dim Bit As System.Drawing.Imaging.EncoderParameter
        Dim Quel As System.Drawing.Imaging.EncoderParameter
        Dim Encoder As System.Drawing.Imaging.ImageCodecInfo
        Dim MemoS As IO.MemoryStream

        QualityEncoder = New System.Drawing.Imaging.EncoderParameters(2)
        Bit = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.ColorDepth, 24L)
        QualityEncoder.Param(0) = Bit
        Quel = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CType(Quality, Int64))
        QualityEncoder.Param(1) = Quel

        Encoder = CImageConv.GetEncoderInfo(CImageConv.GetMimeType(CImageConv.eMime.JPEG))
        MemoS = New System.IO.MemoryStream
        Img.Save(MemoS, Encoder, QualityEncoder)
        MemoS.Close()
        Image2JpegBuff = MemoS.ToArray
    End Function
    ''' <summary>
    ''' Compresses the buffer from CImageConv.ConvBuff at the best zlib compression, for use with
    ''' FlateDecode.
    ''' </summary>
    Private Function Image2ZlibBuff(ByRef src As System.Drawing.Bitmap, ByVal Depth As Int32, ByVal Dither As Int32, ByVal GrayMode As Int32) As Byte()
        Dim MDest As System.IO.MemoryStream
        Dim MSrc As System.IO.MemoryStream

        MDest = New System.IO.MemoryStream
        Dim z As New zlib.ZOutputStream(MDest, zlib.zlibConst.Z_BEST_COMPRESSION)
        Dim Buff() As Byte
        Buff = CImageConv.ConvBuff(src, Depth, Dither, GrayMode)

        MSrc = New System.IO.MemoryStream(Buff)
        CopyStream(MSrc, z)
        ' The zlib stream is closed before the buffer is taken, so the final compressed block has
        ' been written to MDest.
        z.Close()
        MDest.Close()
        Image2ZlibBuff = MDest.ToArray
    End Function
    ''' <summary>
    ''' Copies in 2000-byte chunks until Read returns 0, then flushes the output.
    ''' </summary>
    Private Shared Sub CopyStream(ByRef input As System.IO.Stream, ByRef output As System.IO.Stream)
        Dim buffer(1999) As Byte
        Dim len As Int32 = input.Read(buffer, 0, buffer.Length)

        Do While len > 0
            output.Write(buffer, 0, len)
            len = input.Read(buffer, 0, buffer.Length)
        Loop
        output.Flush()
    End Sub
    Private Function SwapEndian(ByVal S As UInt16) As UInt16
        ' Swaps the two bytes, so 0x1234 becomes 0x3412.
        SwapEndian = (S And 255I) << 8 Or (S And &HFF00I) >> 8
    End Function
    Private Function GetFileSize(ByRef fp As System.IO.FileStream) As UInt32
        GetFileSize = CUInt(fp.Length)
    End Function
    Private Function GetFileSize(ByVal Filename As String) As UInt32
        Dim FInfo As IO.FileInfo
        FInfo = New System.IO.FileInfo(Filename)
        GetFileSize = CUInt(FInfo.Length)
    End Function
    ''' <summary>
    ''' Copies the whole source from its start, whatever its current position, then puts the
    ''' position back.
    ''' </summary>
    Private Function CopyStream(ByRef Src As System.IO.FileStream, ByRef Dest As System.IO.FileStream) As Boolean
        Dim SaveFp As UInt32
        Dim Size As UInt32
        Dim Buff() As Byte

        SaveFp = CUInt(Src.Position)
        Size = GetFileSize(Src)
        ReDim Buff(Size - 1)
        Src.Position = 0
        Src.Read(Buff, 0, Size)
        Dest.Write(Buff, 0, Size)
        Src.Position = SaveFp
        Return (True)
    End Function
    ''' <summary>
    ''' Returns True only when a byte was read.
    ''' </summary>
    Private Function FRead1Byte(ByRef fp As System.IO.FileStream, ByRef Sampling As Byte) As Boolean
        Dim Length As Int32
        Dim Buff(0) As Byte
        Length = fp.Read(Buff, 0, 1)
        Sampling = Buff(0)
        Return (Length = 1)
    End Function

    Private Function FRead2Byte(ByRef fp As System.IO.FileStream, ByRef wrk As UInt16) As Boolean
        Dim Length As Int32
        Dim Buff(1) As Byte
        Length = fp.Read(Buff, 0, 2)
        ' BitConverter uses the machine's byte order. The result is True only when both bytes were
        ' read.
        wrk = BitConverter.ToUInt16(Buff, 0)
        Return (Length = 2)
    End Function
    ''' <summary>
    ''' All text goes out through code page 932. Recorded offsets are the stream's byte positions,
    ''' so they stay correct whatever each character's byte length. An empty string writes nothing.
    ''' </summary>
    Private Sub FPrintF(ByRef fp As System.IO.FileStream, ByVal Str As String)
        If Str.Length > 0 Then
            Dim MyEncode As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
            Dim Wrk As Byte() = MyEncode.GetBytes(Str)
            fp.Write(Wrk, 0, Wrk.Length)
        End If
    End Sub
    '　cross reference table
    '######################################################################
    Private Sub Write_CrossReferenceTable(ByRef AStream As System.IO.FileStream, ByRef ObjectPosArray() As UInt32, ByVal count As Int32)
        'size = count(0からカウントする)+1
        FPrintF(AStream, "xref" + vbCrLf)
        ' Lists count + 1 entries: the free entry plus slots 0 through count - 1 (objects 1 to
        ' count). Slot count holds this table's own offset and is not an object. For example,
        ' count 11 gives "0 12", matching the trailer's /Size.
        FPrintF(AStream, "0 " & (count + 1).ToString + " " + vbCrLf)
        FPrintF(AStream, "0000000000 65535 f" + vbCrLf)
        For I As Int32 = 0 To count - 1
            FPrintF(AStream, ObjectPosArray(I).ToString("0000000000") & " 00000 n" + vbCrLf)
        Next I
    End Sub
    ''' <summary>
    ''' Writes a single subsection for the appended objects. It starts at object StartCount + 1 and
    ''' lists slots StartCount through EndCount − 1, so the xref offset kept at EndCount is not
    ''' listed. With slots 12 to 16 written and the xref at 17, this gives "13 5" followed by five
    ''' entries.
    ''' </summary>
    Private Sub Write_Outline_CrossReferenceTable(ByRef AStream As System.IO.FileStream, ByRef ObjectPosArray() As UInt32, ByVal StartCount As Int32, ByVal EndCount As Int32)
        'size = EndCount - StartCount
        FPrintF(AStream, "xref" + vbCrLf)
        FPrintF(AStream, (StartCount + 1).ToString + " " & (EndCount - StartCount).ToString + " " + vbCrLf)
        For I As Int32 = StartCount To EndCount - 1
            FPrintF(AStream, ObjectPosArray(I).ToString("0000000000") & " 00000 n" + vbCrLf)
        Next I
    End Sub
    '　contents object
    '######################################################################
    Private Sub Write_ContentsObject(ByRef AStream As System.IO.FileStream, ByRef ObjectPosArray() As UInt32, ByRef ObjectIndex As UInt32, ByVal w As UInt16, ByVal h As UInt16, ByVal i As UInt16)
        Dim Pos As UInt32

        ObjectPosArray(ObjectIndex) = CUInt(AStream.Position)
        FPrintF(AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)
        FPrintF(AStream, "<< /Length " & (ObjectIndex + 2).ToString & " 0 R >>" & vbCrLf)
        FPrintF(AStream, "stream" + vbCrLf)
        ' Marks where the stream data starts; the "stream" line and its line break are not counted
        ' in the length.
        Pos = CUInt(AStream.Position)
        FPrintF(AStream, "q" & vbCrLf)

        ' The cm matrix scales the unit square to w by h, so Do paints the image over the whole
        ' area.
        FPrintF(AStream, w.ToString & " 0 0 " & h.ToString & " 0 0 cm" & vbCrLf)
        FPrintF(AStream, "/Im" + i.ToString + " Do" & vbCrLf)
        FPrintF(AStream, "Q" & vbCrLf)
        Pos = CUInt(AStream.Position - Pos)
        FPrintF(AStream, "endstream" & vbCrLf)
        FPrintF(AStream, "endobj" & vbCrLf)
        ObjectIndex += 1
        ReDim Preserve ObjectPosArray(ObjectIndex)

        ObjectPosArray(ObjectIndex) = CUInt(AStream.Position)
        FPrintF(AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" + vbCrLf)
        FPrintF(AStream, Pos.ToString & vbCrLf)
        FPrintF(AStream, "endobj" & vbCrLf)
        ObjectIndex += 1
        ReDim Preserve ObjectPosArray(ObjectIndex)
    End Sub
    ''' <summary>
    ''' Returns a literal string in parentheses, with \, ( and ) escaped, when every character is
    ''' ASCII. Otherwise it returns a hex string: FEFF followed by each UTF-16 big-endian byte as two
    ''' hex digits. For example, U+3042 adds "3042". Nothing returns "&lt;&gt;".
    ''' </summary>
    Private Function GetHexString(ByVal Text As String) As String
        If Text Is Nothing Then Return "<>"
        Dim bNonAscii As Boolean = False

        Dim c As String
        For Each c In Text
            If AscW(c) > &H7F Then
                bNonAscii = True
                Exit For
            End If
        Next c

        If (bNonAscii = False) Then
            Return ("(" + Text.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") + ")")
        End If
        GetHexString = "FEFF"
        If (Text = "") Then Exit Function

        Dim Buff() As Byte = System.Text.Encoding.BigEndianUnicode.GetBytes(Text)
        For I As Int32 = 0 To Buff.Length - 1
            Dim Str As String
            Str = Hex(Buff(I))
            If Str.Length = 1 Then
                ' Pads single-digit bytes so every byte takes exactly two hex digits.
                GetHexString &= "0" + Str
            Else
                GetHexString &= Str
            End If
        Next I
        Return ("<" + GetHexString + ">")
    End Function
    ''' <summary>
    ''' Returns the last run of digits in the file name without its extension, or −1 if there is
    ''' none or it does not fit in a Long. For example, "scan_012a.jpg" becomes "scan_012" after
    ''' trimming, then "012", which gives 12.
    ''' </summary>
    Private Shared Function GetFileNumber(ByVal rFilename As String) As Int64
        Dim BaseFile As String = IO.Path.GetFileNameWithoutExtension(rFilename)

        Do While BaseFile.Length <> 0 AndAlso Not IsNumeric(Mid(BaseFile, BaseFile.Length(), 1))
            BaseFile = Mid(BaseFile, 1, BaseFile.Length() - 1)
        Loop

        If (BaseFile.Length > 0) Then
            Dim I As Int32 = BaseFile.Length
            Do While (I <> 1) AndAlso IsNumeric(Mid(BaseFile, I - 1, 1))
                I -= 1
            Loop
            BaseFile = Mid(BaseFile, I)
        End If
        If IsNumeric(BaseFile) Then
            Try
                GetFileNumber = CLng(BaseFile)
            Catch apex As Exception
                GetFileNumber = -1
            End Try
        Else
            GetFileNumber = -1
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Appends an incremental update: a new catalog with outlines, the outline root, one item per
    ''' page that has a non-blank memo, and a new Info object. Their xref subsection and a trailer
    ''' with /Prev point back to the first table. ObjectIndex and ObjectPosArray come in ByRef as
    ''' the class fields, so they stay in step.
    ''' </summary>
    Private Function MakeOutline(ByRef AStream As System.IO.FileStream, ByRef ObjectPosArray() As UInt32, ByRef ObjectIndex As UInt32, ByVal PrevCount As UInt32) As Boolean
        Dim CatalogPoint As UInt32
        Dim I As Int32
        Dim RealPages As New System.Collections.ArrayList
        For Each strx As String In PageInfos
            Dim wrk() As String = Split(strx, ",", 4)
            If Trim(wrk(3)) <> "" Then
                RealPages.Add(strx)
            End If
        Next
        ' Returns early when no page has a memo, so no empty outline is written and
        ' RealPages.Count − 1 is never −1.
        If RealPages.Count = 0 Then Return (True)

        ' Moves past the slot that holds the first xref offset.
        ObjectIndex += 1
        ReDim Preserve ObjectPosArray(ObjectIndex)
        CatalogPoint = ObjectIndex

        ObjectPosArray(ObjectIndex) = CUInt(AStream.Position())
        FPrintF(AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)
        FPrintF(AStream, "<<" & vbCrLf)
        FPrintF(AStream, "/Type /Catalog" & vbCrLf)
        If (m_DirectionR2L) Then
            FPrintF(AStream, "/ViewerPreferences<</Direction/R2L>>" & vbCrLf)
        End If
        FPrintF(AStream, vbCrLf)
        FPrintF(AStream, "/Pages 2 0 R" & vbCrLf)
        FPrintF(AStream, vbCrLf)
        FPrintF(AStream, "/PageMode /UseOutlines" & vbCrLf)
        ' The outline root is the next object, one number after this catalog.
        FPrintF(AStream, "/Outlines " + (ObjectIndex + 2).ToString + " 0 R" & vbCrLf)
        FPrintF(AStream, ">>" & vbCrLf)
        FPrintF(AStream, "endobj" & vbCrLf)

        ObjectIndex += 1
        ReDim Preserve ObjectPosArray(ObjectIndex)

        Dim OTop As UInt32
        OTop = ObjectIndex

        ObjectPosArray(ObjectIndex) = CUInt(AStream.Position())
        FPrintF(AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)

        FPrintF(AStream, "<<" & vbCrLf)
        FPrintF(AStream, "/Type /Outlines" & vbCrLf)
        FPrintF(AStream, "/First " + (ObjectIndex + 2).ToString & " 0 R" & vbCrLf)
        ' Items follow the root one after another. The last one is the root's number plus
        ' RealPages.Count; for example, with the root at 14 and 2 items, the items are 15 and 16.
        FPrintF(AStream, "/Last " + (ObjectIndex + RealPages.Count + 1).ToString & " 0 R" & vbCrLf)
        FPrintF(AStream, "/Count " + RealPages.Count.ToString() & vbCrLf)
        FPrintF(AStream, ">>" & vbCrLf)
        FPrintF(AStream, "endobj" & vbCrLf)
        ObjectIndex += 1
        ReDim Preserve ObjectPosArray(ObjectIndex)

        Dim Page As UInt16, ObjectNumber As Int32
        Dim Memo As String, Width As String, Height As String

        For Page = (0) To CType(RealPages.Count - 1, UInt16)

            ObjectNumber = RealPages.Item(Page).split(",")(0)
            Memo = Split(RealPages.Item(Page), ",", 4)(3)
            Width = RealPages.Item(Page).split(",")(1)
            Height = RealPages.Item(Page).split(",")(2)

            ObjectPosArray(ObjectIndex) = CUInt(AStream.Position())
            FPrintF(AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)
            FPrintF(AStream, "<<" & vbCrLf)
            FPrintF(AStream, "/Parent " + (OTop + 1).ToString & " 0 R" & vbCrLf)
            ' The page's SaveCount plus 3 gives its page object number. /XYZ with Height puts the
            ' view at the top of the page and leaves zoom unchanged.
            FPrintF(AStream, "/Dest [ " & (ObjectNumber + 3).ToString & " 0 R /XYZ null " & Height & " null ]" & vbCrLf)
            FPrintF(AStream, "/Title " + GetHexString(Memo) & vbCrLf)
            ' Items are consecutive, so the previous item is ObjectIndex and the next one is
            ' ObjectIndex + 2, counting by object number.
            If (Page > 0) Then
                FPrintF(AStream, "/Prev " & (ObjectIndex).ToString & " 0 R" & vbCrLf)
            End If
            If (Page < (RealPages.Count - 1)) Then
                FPrintF(AStream, "/Next " & (ObjectIndex + 2).ToString & " 0 R" & vbCrLf)
            End If
            FPrintF(AStream, "/Count 0" + vbCrLf)
            FPrintF(AStream, ">>" & vbCrLf)
            FPrintF(AStream, "endobj" & vbCrLf)
            ObjectIndex += 1
            ReDim Preserve ObjectPosArray(ObjectIndex)
        Next Page

        ' Keeps the index of the new Info object for the trailer's /Info.
        I = CType(ObjectIndex, Int32)

        ObjectPosArray(ObjectIndex) = CUInt(AStream.Position())

        FPrintF(AStream, "" + (ObjectIndex + 1).ToString + " 0 obj" & vbCrLf)
        FPrintF(AStream, "<<" & vbCrLf)
        FPrintF(m_AStream, "/CreationDate (D:" & Now.ToString("yyyyMMddHHmmss") & "+09'00')" & vbCrLf)
        If m_DocInfo.Title <> "" Then FPrintF(m_AStream, "/Title " + GetHexString(m_DocInfo.Title) & vbCrLf)
        If m_DocInfo.Author <> "" Then FPrintF(m_AStream, "/Author " + GetHexString(m_DocInfo.Author) & vbCrLf)
        If m_DocInfo.Creator <> "" Then FPrintF(m_AStream, "/Creator " + GetHexString(m_DocInfo.Creator) & vbCrLf)
        FPrintF(AStream, ">>" & vbCrLf)
        FPrintF(AStream, "endobj" & vbCrLf)

        ObjectIndex += 1
        ReDim Preserve ObjectPosArray(ObjectIndex)

        ' Records where this update's xref begins, for startxref.
        ObjectPosArray(ObjectIndex) = CUInt(AStream.Position())

        Write_Outline_CrossReferenceTable(AStream, ObjectPosArray, CType(CatalogPoint, Int32), CType(ObjectIndex, Int32))

        FPrintF(AStream, "trailer" + vbCrLf)
        FPrintF(AStream, "<<" & vbCrLf)
        FPrintF(AStream, "/Size " & (ObjectIndex + 1).ToString & vbCrLf)
        FPrintF(AStream, "/Info " & (I + 1).ToString & " 0 R" & vbCrLf)
        FPrintF(AStream, "/Root " & (CatalogPoint + 1).ToString & " 0 R" + vbCrLf)
        ' Chains to the first cross-reference table so that a reader combines both sections.
        FPrintF(AStream, "/Prev " + PrevCount.ToString + vbCrLf)
        FPrintF(AStream, ">>" & vbCrLf)
        FPrintF(AStream, "startxref" & vbCrLf)

        FPrintF(AStream, "" & ObjectPosArray(ObjectIndex).ToString & vbCrLf)
        FPrintF(AStream, "%%EOF" & vbCrLf)
        Return (True)
    End Function

End Class
