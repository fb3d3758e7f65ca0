' Stand-in for the Windows archiver DLLs (LHA, ZIP, 7-Zip, RAR) that Arc called. It takes the same
' calls, command lines and return codes (0 = success) and does the work in managed code: zip and rar
' are read, and zip written, through SharpCompress; lzh headers are parsed here, their -lh5- to
' -lh7- data is decoded by SharpCompress's LhaStream, and lzh is written with stored (-lh0-)
' entries, since no served package writes lzh. Nothing served writes 7z: Compress answers failure.
''' <summary>
''' Archive access for input (OpenArchive, GetFileList, GetArchiveMem) and output (CompressMem for
''' lzh, Compress for zip). Entry names are "\" separated; names without the UTF-8 flag are
''' Shift-JIS.
''' </summary>
Public Class Arc
    Public Enum eArcMode
        File = 0
        Lha
        Zip
        Rar
        SevenZip
    End Enum

    ''' <summary>
    ''' One file in an archive as GetFileList gives it: Path is the folder inside the archive
    ''' ("" at the top, no trailing "\"), Filename the name, Size the original size.
    ''' </summary>
    Public Structure sArcFile
        Dim Path As String
        Dim Filename As String
        Dim Size As Long
    End Structure

    ''' <summary>
    ''' One lzh entry: where its data starts in the file and how it is packed.
    ''' </summary>
    Private Structure sLhaEntry
        Dim Key As String
        Dim Method As String
        Dim DataPos As Long
        Dim PackedSize As Long
        Dim OriginalSize As Long
    End Structure

    Private Const ARC_ERROR As Integer = 1

    ''' <summary>
    ''' File lists of the archives opened so far, by handle. Handles start at 1 and are never
    ''' reused, as the callers never close them.
    ''' </summary>
    Private Shared m_OpenList As New Dictionary(Of Integer, List(Of sArcFile))

    Private Shared ReadOnly m_SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)

    ''' <summary>
    ''' Reads the archive's list of files and returns a handle to it for GetFileList, or 0 when the
    ''' file cannot be opened as an archive of that kind.
    ''' </summary>
    Public Shared Function OpenArchive(ByVal mode As eArcMode, ByVal hWnd As IntPtr, ByVal Filename As String, ByVal OpenMode As Integer) As Integer
        Dim list As New List(Of sArcFile)
        Try
            Select Case mode
                Case eArcMode.Lha
                    Using fs As New IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read)
                        For Each e As sLhaEntry In ReadLhaHeaders(fs)
                            list.Add(MakeArcFile(e.Key, e.OriginalSize))
                        Next
                    End Using
                Case Else
                    Using a As SharpCompress.Archives.IArchive = OpenSharp(Filename)
                        For Each e As SharpCompress.Archives.IArchiveEntry In a.Entries
                            If Not e.IsDirectory Then list.Add(MakeArcFile(e.Key, e.Size))
                        Next
                    End Using
            End Select
        Catch ex As Exception
            Return 0
        End Try
        SyncLock m_OpenList
            m_OpenList.Add(m_OpenList.Count + 1, list)
            Return m_OpenList.Count
        End SyncLock
    End Function

    ''' <summary>
    ''' The files of an archive opened by OpenArchive, folders left out, in archive order.
    ''' </summary>
    Public Shared Function GetFileList(ByVal hArc As Integer) As List(Of sArcFile)
        Return m_OpenList(hArc)
    End Function

    ''' <summary>
    ''' Returns the bytes of the entry Path\Filename (case ignored), or Nothing when the archive or
    ''' the entry cannot be read. The size is taken from the entry, not from Size; bDameMoji (the
    ''' '[' ']' work-around of the zip DLL) is not needed here.
    ''' </summary>
    Public Shared Function GetArchiveMem(ByVal mode As eArcMode, ByVal hWnd As Integer, ByVal ArchiveFile As String, _
                                         ByVal Path As String, ByVal Filename As String, ByVal Size As Long, _
                                         ByVal bDameMoji As Boolean) As Byte()
        Dim key As String = ("\" & Path).TrimEnd("\"c) & "\" & Filename
        Try
            Select Case mode
                Case eArcMode.Lha
                    Using fs As New IO.FileStream(ArchiveFile, IO.FileMode.Open, IO.FileAccess.Read)
                        For Each e As sLhaEntry In ReadLhaHeaders(fs)
                            If IsSameKey(e.Key, key) Then Return ExpandLha(fs, e)
                        Next
                    End Using
                Case Else
                    Using a As SharpCompress.Archives.IArchive = OpenSharp(ArchiveFile)
                        For Each e As SharpCompress.Archives.IArchiveEntry In a.Entries
                            If Not e.IsDirectory AndAlso IsSameKey(e.Key, key) Then
                                Using s As IO.Stream = e.OpenEntryStream(), ms As New IO.MemoryStream
                                    s.CopyTo(ms)
                                    Return ms.ToArray
                                End Using
                            End If
                        Next
                    End Using
            End Select
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds buff (its first size bytes) to an lzh archive as a stored entry. CmdLine is
    ''' -n -jm&lt;method&gt; "&lt;archive&gt;" "&lt;entry name&gt;"; the archive is created when absent,
    ''' otherwise the entry is appended. The method option is not followed: entries are stored.
    ''' </summary>
    Public Shared Function CompressMem(ByVal mode As eArcMode, ByVal hWnd As IntPtr, ByVal CmdLine As String, _
                                       ByVal buff() As Byte, ByVal size As Integer, _
                                       ByVal time As Integer, ByVal attr As Integer, ByVal WriteSize As Integer) As Integer
        If mode <> eArcMode.Lha Then Return ARC_ERROR
        Dim files() As String = GetCmdFiles(CmdLine)
        Try
            Using fs As New IO.FileStream(files(0), IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
                ReadLhaHeaders(fs)
                ' The stream now stands on the end mark (or at the end of a new file).
                fs.SetLength(fs.Position)
                WriteLhaEntry(fs, files(1), buff, size)
                fs.WriteByte(0)
            End Using
        Catch ex As Exception
            Return ARC_ERROR
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Adds a file from disk to a zip archive. CmdLine is -u -D -j -q -&lt;level&gt; "&lt;archive&gt;"
    ''' "&lt;file&gt;": the entry takes the file's name without its folder, replaces an entry of the
    ''' same name, and the archive is created when absent. Level 0 stores. 7z answers failure.
    ''' </summary>
    Public Shared Function Compress(ByVal mode As eArcMode, ByVal hWnd As IntPtr, ByVal CmdLine As String, _
                                    ByVal Output As String, ByVal OutputSize As Integer) As Integer
        If mode <> eArcMode.Zip Then Return ARC_ERROR
        Dim files() As String = GetCmdFiles(CmdLine)
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(CmdLine, "(^|\s)-([0-9])(\s|$)")
        Dim level As Integer = If(m.Success, CInt(m.Groups(2).Value), 6)
        Dim name As String = IO.Path.GetFileName(files(1))
        Dim tmpFile As String = files(0) & ".tmp"
        Try
            Using a As SharpCompress.Archives.Zip.ZipArchive = If(IO.File.Exists(files(0)), _
                                                                 SharpCompress.Archives.Zip.ZipArchive.Open(files(0), GetReaderOptions()), _
                                                                 SharpCompress.Archives.Zip.ZipArchive.Create())
                For Each e As SharpCompress.Archives.Zip.ZipArchiveEntry In a.Entries.ToList
                    If IsSameKey(e.Key, name) Then a.RemoveEntry(e)
                Next
                Dim src As New IO.FileStream(files(1), IO.FileMode.Open, IO.FileAccess.Read)
                a.AddEntry(name, src, True, src.Length, IO.File.GetLastWriteTime(files(1)))
                Dim opt As New SharpCompress.Writers.Zip.ZipWriterOptions(If(level = 0, SharpCompress.Common.CompressionType.None, SharpCompress.Common.CompressionType.Deflate), _
                                                                          CType(level, SharpCompress.Compressors.Deflate.CompressionLevel))
                ' Names in Shift-JIS, as the zip DLL wrote them on a Japanese system.
                opt.ArchiveEncoding = GetReaderOptions().ArchiveEncoding
                Using fs As New IO.FileStream(tmpFile, IO.FileMode.Create, IO.FileAccess.Write)
                    a.SaveTo(fs, opt)
                End Using
            End Using
            If IO.File.Exists(files(0)) Then IO.File.Delete(files(0))
            IO.File.Move(tmpFile, files(0))
        Catch ex As Exception
            If IO.File.Exists(tmpFile) Then IO.File.Delete(tmpFile)
            Return ARC_ERROR
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The quoted parts of a command line, in order: the archive, then the file.
    ''' </summary>
    Private Shared Function GetCmdFiles(ByVal CmdLine As String) As String()
        Return (From m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(CmdLine, """([^""]*)""") _
                Select m.Groups(1).Value).ToArray
    End Function

    Private Shared Function IsSameKey(ByVal key1 As String, ByVal key2 As String) As Boolean
        Return String.Equals(key1.Replace("/"c, "\"c).TrimStart("\"c), key2.TrimStart("\"c), StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function MakeArcFile(ByVal key As String, ByVal size As Long) As sArcFile
        Dim f As sArcFile
        key = key.Replace("/"c, "\"c).TrimStart("\"c)
        Dim i As Integer = key.LastIndexOf("\"c)
        f.Path = If(i < 0, "", key.Substring(0, i))
        f.Filename = key.Substring(i + 1)
        f.Size = size
        Return f
    End Function

    Private Shared Function GetReaderOptions() As SharpCompress.Readers.ReaderOptions
        Dim opt As New SharpCompress.Readers.ReaderOptions
        opt.ArchiveEncoding = New SharpCompress.Common.ArchiveEncoding With {.Default = m_SJIS}
        Return opt
    End Function

    Private Shared Function OpenSharp(ByVal Filename As String) As SharpCompress.Archives.IArchive
        Return SharpCompress.Archives.ArchiveFactory.Open(Filename, GetReaderOptions())
    End Function

#Region " lzh "
    ''' <summary>
    ''' Reads the headers (levels 0, 1 and 2) from the stream's start and leaves the stream on the
    ''' end mark. Folder entries (-lhd-) are left out.
    ''' </summary>
    Private Shared Function ReadLhaHeaders(ByVal fs As IO.Stream) As List(Of sLhaEntry)
        Dim list As New List(Of sLhaEntry)
        Dim br As New IO.BinaryReader(fs)
        fs.Position = 0
        Do While fs.Position < fs.Length
            Dim pos As Long = fs.Position
            If fs.ReadByte() <= 0 Then
                fs.Position = pos
                Exit Do
            End If
            fs.Position = pos
            Dim h() As Byte = br.ReadBytes(22)
            Dim level As Integer = h(20)
            Dim hLen As Integer
            Dim nextPos As Integer = 0      ' where the first extended header's size is, 0 = none
            Select Case level
                Case 0, 1
                    hLen = h(0) + 2
                    If level = 1 Then nextPos = hLen - 2
                Case 2
                    hLen = BitConverter.ToUInt16(h, 0)
                    nextPos = 24
                Case Else
                    Throw New IO.InvalidDataException("lzh header level " & level)
            End Select
            fs.Position = pos
            h = br.ReadBytes(hLen)
            Dim e As sLhaEntry
            e.Method = System.Text.Encoding.ASCII.GetString(h, 2, 5)
            e.PackedSize = BitConverter.ToUInt32(h, 7)
            e.OriginalSize = BitConverter.ToUInt32(h, 11)
            Dim name As String = If(level < 2, m_SJIS.GetString(h, 22, h(21)), "")
            Dim dirName As String = ""
            Dim extSize As Integer = If(nextPos > 0, BitConverter.ToUInt16(h, nextPos), 0)
            nextPos += 2
            Do While extSize > 0
                ' Level 2 keeps its extended headers inside hLen; level 1 puts them after the
                ' header and counts them in the packed size.
                Dim x() As Byte
                If level = 2 Then
                    x = New Byte(extSize - 1) {}
                    Array.Copy(h, nextPos, x, 0, extSize)
                    nextPos += extSize
                Else
                    x = br.ReadBytes(extSize)
                    e.PackedSize -= extSize
                End If
                Select Case x(0)
                    Case 1
                        name = m_SJIS.GetString(x, 1, extSize - 3)
                    Case 2
                        ' Folder names are separated by &HFF.
                        For i As Integer = 1 To extSize - 3
                            If x(i) = &HFF Then x(i) = &H5C     ' "\"
                        Next
                        dirName = m_SJIS.GetString(x, 1, extSize - 3)
                End Select
                extSize = BitConverter.ToUInt16(x, extSize - 2)
            Loop
            e.DataPos = fs.Position
            e.Key = (dirName.TrimEnd("\"c) & "\" & name).Replace("/"c, "\"c).TrimStart("\"c)
            If e.Method <> "-lhd-" Then list.Add(e)
            fs.Position = e.DataPos + e.PackedSize
        Loop
        Return list
    End Function

    Private Shared Function ExpandLha(ByVal fs As IO.Stream, ByVal e As sLhaEntry) As Byte()
        fs.Position = e.DataPos
        Dim packed() As Byte = New IO.BinaryReader(fs).ReadBytes(CInt(e.PackedSize))
        Dim s As IO.Stream
        Select Case e.Method
            Case "-lh0-"
                Return packed
            Case "-lh5-"
                s = New SharpCompress.Compressors.Arj.LhaStream(Of SharpCompress.Compressors.Arj.Lh5DecoderCfg)(New IO.MemoryStream(packed), CInt(e.OriginalSize))
            Case "-lh6-", "-lh7-"
                s = New SharpCompress.Compressors.Arj.LhaStream(Of SharpCompress.Compressors.Arj.Lh7DecoderCfg)(New IO.MemoryStream(packed), CInt(e.OriginalSize))
            Case Else
                Return Nothing
        End Select
        Using ms As New IO.MemoryStream
            s.CopyTo(ms)
            Return ms.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Writes a level-0 header and the data, stored (-lh0-), at the stream's position.
    ''' </summary>
    Private Shared Sub WriteLhaEntry(ByVal fs As IO.Stream, ByVal name As String, ByVal buff() As Byte, ByVal size As Integer)
        Dim bName() As Byte = m_SJIS.GetBytes(name)
        Dim n As DateTime = Now
        Dim ms As New IO.MemoryStream
        Dim bw As New IO.BinaryWriter(ms)
        bw.Write(CUShort(0))                ' header size and checksum, set below
        bw.Write(System.Text.Encoding.ASCII.GetBytes("-lh0-"))
        bw.Write(CUInt(size))               ' packed size
        bw.Write(CUInt(size))               ' original size
        bw.Write(CUInt(CLng(n.Year - 1980) << 25 Or n.Month << 21 Or n.Day << 16 Or n.Hour << 11 Or n.Minute << 5 Or n.Second \ 2))
        bw.Write(CByte(&H20))               ' attribute
        bw.Write(CByte(0))                  ' header level
        bw.Write(CByte(bName.Length))
        bw.Write(bName)
        bw.Write(Crc16(buff, size))
        bw.Flush()
        Dim h() As Byte = ms.ToArray
        h(0) = CByte(h.Length - 2)
        Dim sum As Integer = 0
        For i As Integer = 2 To h.Length - 1
            sum += h(i)
        Next
        h(1) = CByte(sum And &HFF)
        fs.Write(h, 0, h.Length)
        fs.Write(buff, 0, size)
    End Sub

    ''' <summary>
    ''' CRC-16 of lzh (polynomial 0xA001, reflected, start 0).
    ''' </summary>
    Private Shared Function Crc16(ByVal buff() As Byte, ByVal size As Integer) As UShort
        Dim crc As Integer = 0
        For i As Integer = 0 To size - 1
            crc = crc Xor buff(i)
            For b As Integer = 1 To 8
                crc = If((crc And 1) <> 0, (crc >> 1) Xor &HA001, crc >> 1)
            Next
        Next
        Return CUShort(crc)
    End Function
#End Region
End Class
