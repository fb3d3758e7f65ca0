Public Class CImage2Doc
    ''' <summary>
    ''' Selects the output container: PDF and LRF keep one document object per volume in objDoc, the
    ''' archive modes only track an archive path, and File writes each page as its own image.
    ''' </summary>
    Enum eOutputMode
        File = 0
        Lha = 1
        Zip = 2
        SevenZip = 3
        LRF = 4
        PDF = 5
    End Enum

    ''' <summary>
    ''' Output settings are passed in by value, so the defaults the constructor fills in for
    ''' strSplitBind and intSplitCol go into its own copy and leave the caller's structure
    ''' unchanged.
    ''' </summary>
    Structure sFileInfo
        Dim BaseFilename As String
        Dim DirectionR2L As Boolean
        Dim width As Integer
        Dim height As Integer
        Dim OutputMode As eOutputMode
        Dim SplitLine As Integer        '0の場合、全部一つ
        Dim strSplitBind As String      '連結文字
        Dim intSplitCol As Integer      '連結カウント桁数
        Dim strLHA_Comp As String
        Dim strZIP_Comp As String
    End Structure

    Public FileInfo As sFileInfo
    Public DocInfo As CDocInfo.sDocInfo

    ''' <summary>
    ''' Pages seen since the last StartDoc, or since construction during the PDF pre-pass; together
    ''' with SplitLine it decides where each new volume begins.
    ''' </summary>
    Private intPageCount As Integer = 0
    ''' <summary>
    ''' Number of volumes created so far. It is also the next free slot in objDoc, and this value
    ''' plus one is the number written into split file names.
    ''' </summary>
    Private intDocCount As Integer = 0
    ''' <summary>
    ''' Zero-based volume that the current page belongs to; -1 until the first page arrives.
    ''' </summary>
    Private intDocIndex As Integer = -1

    Private ArcFilename As String

    ''' <summary>
    ''' PDF and LRF document objects, one per volume, typed as Object and cast at each use.
    ''' </summary>
    Private objDoc() As Object

    Public Sub New(ByVal FileInfo As sFileInfo, ByVal DocInfo As CDocInfo.sDocInfo)
        Me.FileInfo = FileInfo
        Me.DocInfo = DocInfo
        If Me.FileInfo.strSplitBind = "" Then
            Me.FileInfo.strSplitBind = "_"
        End If
        If Me.FileInfo.intSplitCol <= 0 Then
            Me.FileInfo.intSplitCol = 5
        End If
        If Me.FileInfo.OutputMode = CImage2Doc.eOutputMode.File Then
            '単ファイルモードでは強制的に分割を禁止
            Me.FileInfo.SplitLine = 0
        End If

        ' Starts with a single empty slot, so the first ReDim Preserve to index 0 keeps the same
        ' size and each later one grows the array by one.
        ReDim objDoc(0)
        objDoc(0) = Nothing
        intDocCount = 0     'ファイルカウント初期化
        intDocIndex = -1    '初期値はいない事を示すマイナス値
    End Sub
    ''' <summary>
    ''' PDF pre-pass. It must be called once per page before StartDoc, because StartDoc opens every
    ''' PDF volume and needs intDocCount to be final. A new CPDF is created on page 0 and whenever
    ''' the page count is a multiple of SplitLine; e.g. SplitLine 10 starts volumes at pages 0, 10
    ''' and 20, so 25 pages make three documents.
    ''' </summary>
    Public Sub SetPdfPageInfo(ByVal memo As String)
        If (intPageCount = 0) OrElse _
           (FileInfo.SplitLine > 0 AndAlso intPageCount Mod FileInfo.SplitLine = 0) Then
            ReDim Preserve objDoc(intDocCount)
            objDoc(intDocCount) = New CPDF
            '新規ファイルだったらカウントアップ
            intDocCount += 1
        End If
        ' The page is always recorded on the newest volume, index intDocCount - 1.
        objDoc(intDocCount - 1).SetPageInfo(memo, FileInfo.width, FileInfo.height)
        intPageCount += 1
    End Sub
    ''' <summary>
    ''' Opens the output. For PDF it starts every volume prepared by SetPdfPageInfo, and for
    ''' archives it sets the first archive path. It opens the first LRF volume; Image2Doc opens the
    ''' later ones as it reaches them. False when a PDF volume or the first LRF volume cannot be
    ''' created (StartPDF or StartLRF has told the user).
    ''' </summary>
    Public Function StartDoc() As Boolean
        Select Case FileInfo.OutputMode
            Case CImage2Doc.eOutputMode.PDF
                For ii As Integer = 0 To intDocCount - 1
                    Dim tmpBaseFilename As String = FileInfo.BaseFilename
                    ' Title, reading and BookID are changed for the StartPDF call only and then
                    ' restored, so each volume gets its own suffix rather than one that builds up
                    ' across volumes.
                    Dim bakBookID As String = DocInfo.BookID
                    Dim baktitle As String = DocInfo.Title
                    Dim baktitleR As String = DocInfo.TitleReading
                    If FileInfo.SplitLine > 0 Then
                        ' With intSplitCol 5, the second of three volumes gets the suffix
                        ' "(00002/00003)".
                        Dim tmpSuff As String = "(" & (ii + 1).ToString(New String("0", FileInfo.intSplitCol)) & "/" & _
                                                intDocCount.ToString(New String("0", FileInfo.intSplitCol)) & ")"
                        DocInfo.Title += tmpSuff
                        DocInfo.TitleReading += tmpSuff
                        DocInfo.BookID = "F" & Now.ToString("yyMMddHHmmss") & ii.ToString("000")
                        ' Inserts the bind string and padded volume number before the extension:
                        ' with "_", "C:\out\book.pdf" becomes "C:\out\book_00002.pdf" for the
                        ' second volume.
                        tmpBaseFilename = YenMark(IO.Path.GetDirectoryName(FileInfo.BaseFilename)) & _
                                        IO.Path.GetFileNameWithoutExtension(FileInfo.BaseFilename) & _
                                        FileInfo.strSplitBind & (ii + 1).ToString(New String("0", FileInfo.intSplitCol)) & _
                                        IO.Path.GetExtension(FileInfo.BaseFilename)
                    End If
                    Dim bStart As Boolean = CType(objDoc(ii), CPDF).StartPDF(DocInfo, FileInfo.DirectionR2L, tmpBaseFilename)
                    DocInfo.BookID = bakBookID
                    DocInfo.Title = baktitle
                    DocInfo.TitleReading = baktitleR
                    If Not bStart Then Return False
                Next
            Case CImage2Doc.eOutputMode.LRF
                If Not StartLRF() Then Return False
            Case CImage2Doc.eOutputMode.Lha, eOutputMode.Zip, eOutputMode.SevenZip
                ArcFilename = FileInfo.BaseFilename
            Case Else
        End Select
        ' Reset so that Image2Doc recounts pages from zero and advances intDocIndex at exactly the
        ' boundaries SetPdfPageInfo used, which keeps the page-to-volume mapping identical.
        intPageCount = 0        '連番初期化
        intDocIndex = -1        '初期値はいない事を示すマイナス値
        Return True
    End Function
    ''' <summary>
    ''' Creates the next LRF volume. The total count is not known in advance, so the title suffix
    ''' carries only the volume number, e.g. "(00002)", with no total. False when the file cannot
    ''' be created (CLRF.StartLRF has told the user).
    ''' </summary>
    Private Function StartLRF() As Boolean
        ReDim Preserve objDoc(intDocCount)
        objDoc(intDocCount) = New CLRF
        Dim tmpBaseFilename As String = FileInfo.BaseFilename
        Dim bakBookID As String = DocInfo.BookID
        Dim baktitle As String = DocInfo.Title
        Dim baktitleR As String = DocInfo.TitleReading
        If FileInfo.SplitLine > 0 Then
            Dim tmpSuff As String = "(" & (intDocCount + 1).ToString(New String("0", FileInfo.intSplitCol)) & ")"
            DocInfo.Title += tmpSuff
            DocInfo.TitleReading += tmpSuff
            DocInfo.BookID = "F" & Now.ToString("yyMMddHHmmss") & intDocCount.ToString("000")
            tmpBaseFilename = YenMark(IO.Path.GetDirectoryName(FileInfo.BaseFilename)) & _
                            IO.Path.GetFileNameWithoutExtension(FileInfo.BaseFilename) & _
                            FileInfo.strSplitBind & (intDocCount + 1).ToString(New String("0", FileInfo.intSplitCol)) & _
                            IO.Path.GetExtension(FileInfo.BaseFilename)
        End If
        Dim bStart As Boolean = CType(objDoc(intDocCount), CLRF).StartLRF(DocInfo, FileInfo.width, FileInfo.height, FileInfo.DirectionR2L, tmpBaseFilename)
        DocInfo.BookID = bakBookID
        DocInfo.Title = baktitle
        DocInfo.TitleReading = baktitleR
        intDocCount += 1
        Return bStart
    End Function
    ''' <summary>
    ''' Writes one page and must follow StartDoc. Each successful call counts one page, and the
    ''' volume index advances by the same boundary rule as SetPdfPageInfo. It returns False only
    ''' when archiving or file IO fails, and in that case the page is not counted.
    ''' </summary>
    Public Function Image2Doc(ByRef Img As Bitmap, ByVal filename As String, _
                              ByVal Mime As CImageConv.eMime, ByVal Quality As Integer, _
                              ByVal Depth As Integer, ByVal dither As Integer, _
                              ByVal gray As Integer, ByVal memo As String) As Boolean
        If (intPageCount = 0) OrElse _
           (FileInfo.SplitLine > 0 AndAlso intPageCount Mod FileInfo.SplitLine = 0) Then
            ' Taken from the page count, so a page that failed and is written again stays in its
            ' volume.
            intDocIndex = If(FileInfo.SplitLine > 0, intPageCount \ FileInfo.SplitLine, 0)
        End If
        ' The output name takes the extension of the chosen image format, whatever extension the
        ' caller passed.
        filename = IO.Path.ChangeExtension(filename, CImageConv.GetMimeExt(Mime))
        Select Case FileInfo.OutputMode
            Case CImage2Doc.eOutputMode.PDF
                CType(objDoc(intDocIndex), CPDF).Image2Doc(Img, Mime, Quality, Depth, dither, gray)
                '画像の容量は合算なので無し

            Case CImage2Doc.eOutputMode.LRF
                If intDocIndex >= intDocCount Then StartLRF()
                CType(objDoc(intDocIndex), CLRF).Image2Doc(Img, Mime, Quality, Depth, dither, gray, memo)

                '画像の容量は合算なので無し

            Case CImage2Doc.eOutputMode.Lha
                ' Without splitting, ArcFilename stays the BaseFilename set by StartDoc and every
                ' page goes into one archive. With splitting, a new numbered archive name is
                ' formed when a page opens a new volume.
                If intDocIndex >= intDocCount And FileInfo.SplitLine > 0 Then
                    ArcFilename = YenMark(IO.Path.GetDirectoryName(FileInfo.BaseFilename)) & _
                                        IO.Path.GetFileNameWithoutExtension(FileInfo.BaseFilename) & _
                                        FileInfo.strSplitBind & (intDocCount + 1).ToString(New String("0", FileInfo.intSplitCol)) & _
                                        IO.Path.GetExtension(FileInfo.BaseFilename)
                    intDocCount += 1
                End If
                ' LHA takes the encoded image straight from memory, so no temporary file is
                ' needed.
                Dim buff() As Byte = CImageConv.GetSaveImageBuff(Img, Mime, Quality, Depth, dither, gray)
                Try
                    'ここでは同時確定しない  定義ファイルを作成する時に一括
                    If SetCompressMem(Arc.eArcMode.Lha, buff, ArcFilename, IO.Path.GetFileName(filename), FileInfo.strLHA_Comp, FileInfo.strZIP_Comp) = False Then
                        Return False        '圧縮失敗
                    End If
                Catch ex As Exception
                    Return False
                End Try

            Case CImage2Doc.eOutputMode.Zip
                If intDocIndex >= intDocCount And FileInfo.SplitLine > 0 Then
                    ArcFilename = YenMark(IO.Path.GetDirectoryName(FileInfo.BaseFilename)) & _
                                        IO.Path.GetFileNameWithoutExtension(FileInfo.BaseFilename) & _
                                        FileInfo.strSplitBind & (intDocCount + 1).ToString(New String("0", FileInfo.intSplitCol)) & _
                                        IO.Path.GetExtension(FileInfo.BaseFilename)
                    intDocCount += 1
                End If
                ' ZIP goes through a file. The page is written to a "tmp" folder under the
                ' application path, created on demand, then added to the archive. The file is
                ' deleted whether or not the archiver succeeds.
                Dim sTmpPath As String = YenMark(frmMetilMain.GetAppPath) & "tmp"
                If Dir(sTmpPath, FileAttribute.Directory) = "" Then
                    MkDir(sTmpPath)
                End If
                '一旦テンポラリに出力
                sTmpPath &= "\" & IO.Path.GetFileName(filename)
                Try
                    Using strm As New IO.FileStream(sTmpPath, IO.FileMode.Create, IO.FileAccess.Write)
                        CImageConv.SaveImage(strm, Img, Mime, Quality, Depth, dither, gray)
                    End Using
                    If SetCompressFile(Arc.eArcMode.Zip, sTmpPath, ArcFilename, IO.Path.GetFileName(filename), FileInfo.strLHA_Comp, FileInfo.strZIP_Comp) = False Then
                        Kill(sTmpPath)
                        Return False        '圧縮失敗
                    End If
                    Kill(sTmpPath)
                Catch ex As Exception
                    If IO.File.Exists(sTmpPath) Then IO.File.Delete(sTmpPath)
                    Return False            'ファイルIO出来ない
                End Try

            Case CImage2Doc.eOutputMode.SevenZip
                If intDocIndex >= intDocCount And FileInfo.SplitLine > 0 Then
                    ArcFilename = YenMark(IO.Path.GetDirectoryName(FileInfo.BaseFilename)) & _
                                        IO.Path.GetFileNameWithoutExtension(FileInfo.BaseFilename) & _
                                        FileInfo.strSplitBind & (intDocCount + 1).ToString(New String("0", FileInfo.intSplitCol)) & _
                                        IO.Path.GetExtension(FileInfo.BaseFilename)
                    intDocCount += 1
                End If
                ' Same temporary-file route as ZIP, using the 7z archiver.
                Dim sTmpPath As String = YenMark(frmMetilMain.GetAppPath) & "tmp"
                If Dir(sTmpPath, FileAttribute.Directory) = "" Then
                    MkDir(sTmpPath)
                End If
                '一旦テンポラリに出力
                sTmpPath &= "\" & IO.Path.GetFileName(filename)
                Try
                    Using strm As New IO.FileStream(sTmpPath, IO.FileMode.Create, IO.FileAccess.Write)
                        CImageConv.SaveImage(strm, Img, Mime, Quality, Depth, dither, gray)
                    End Using
                    If SetCompressFile(Arc.eArcMode.SevenZip, sTmpPath, ArcFilename, IO.Path.GetFileName(filename), FileInfo.strLHA_Comp, FileInfo.strZIP_Comp) = False Then
                        Kill(sTmpPath)
                        Return False        '圧縮失敗
                    End If
                    Kill(sTmpPath)
                Catch ex As Exception
                    If IO.File.Exists(sTmpPath) Then IO.File.Delete(sTmpPath)
                    Return False            'ファイルIO出来ない
                End Try

            ' File mode writes straight to filename. An IO error returns False and the page is not
            ' counted.
            Case CImage2Doc.eOutputMode.File
                Try
                    Using strm As New IO.FileStream(filename, IO.FileMode.Create, IO.FileAccess.Write)
                        CImageConv.SaveImage(strm, Img, Mime, Quality, Depth, dither, gray)
                    End Using
                Catch ex As Exception
                    Return False            'ファイルIO出来ない
                End Try

        End Select
        intPageCount += 1
        Return True
    End Function
    ''' <summary>
    ''' Discards every open PDF or LRF volume; archive and file modes hold nothing open here.
    ''' </summary>
    Public Sub EndCancel()
        For index As Integer = 0 To intDocCount - 1
            Select Case FileInfo.OutputMode
                Case CImage2Doc.eOutputMode.PDF
                    CType(objDoc(index), CPDF).EndCancel()
                Case CImage2Doc.eOutputMode.LRF
                    CType(objDoc(index), CLRF).EndCancel()
                Case Else
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Finishes every PDF or LRF volume in order; archive and file outputs were already written
    ''' page by page.
    ''' </summary>
    Public Sub EndDoc()
        For index As Integer = 0 To intDocCount - 1
            Select Case FileInfo.OutputMode
                Case CImage2Doc.eOutputMode.PDF
                    CType(objDoc(index), CPDF).EndPDF()
                Case CImage2Doc.eOutputMode.LRF
                    CType(objDoc(index), CLRF).EndLRF()
                Case Else
            End Select
        Next
    End Sub

    '文字列を入力し、パス名の末尾に"\"が無ければ追加する
    Friend Shared Function YenMark(ByVal txt As String) As String
        ' Checks only the last character, so "C:\out" gains a backslash and "C:\out\" is returned
        ' unchanged. An empty folder (a file name with no folder) stays empty.
        If txt = "" OrElse Mid(txt, txt.Length, 1) = "\" Then Return txt
        Return txt & "\"
    End Function

    'メモリーを圧縮対象とする
    Private Function SetCompressMem(ByVal rArcMode As Arc.eArcMode, ByRef buff() As Byte, _
                                    ByVal ArchiveFile As String, ByVal file As String, _
                                    ByVal strLHA_Comp As String, ByVal strZIP_Comp As String) As Boolean
        ' Builds the LHA command line from "-jm" plus the configured compression setting, then the
        ' quoted archive path and entry name. Only Lha is handled; any other mode returns False.
        Dim tmpStr As String = ""
        Dim rCode As Integer
        Select Case rArcMode
            Case Arc.eArcMode.Lha
                tmpStr = "-n -jm" & strLHA_Comp & " """ & ArchiveFile & """ """ & file & """"
            Case Else
                Return False
        End Select
        ' The buffer is passed with its length. A return code of 0 means success.
        rCode = Arc.CompressMem(rArcMode, New IntPtr(0), tmpStr, buff, buff.Length, 0, 0, 0)
        If rCode = 0 Then Return True
        Return False
    End Function
    'ファイルを圧縮対象とする
    Private Function SetCompressFile(ByVal rArcMode As Arc.eArcMode, ByVal src As String, _
                                    ByVal ArchiveFile As String, ByVal file As String, _
                                    ByVal strLHA_Comp As String, ByVal strZIP_Comp As String) As Boolean
        Dim tmpStr As String = ""
        Dim rCode As Integer
        Select Case rArcMode
            Case Arc.eArcMode.Zip
                ' For ZIP the command puts "-" before strZIP_Comp as an option, then the quoted
                ' archive and source file. For 7z it adds the file to a 7z-type archive. Any other
                ' mode returns False.
                tmpStr = "-u -D -j -q -" & strZIP_Comp & " """ & ArchiveFile & """ """ & src & """"
            Case Arc.eArcMode.SevenZip
                tmpStr = "a -t7z -hide """ & ArchiveFile & """ """ & src & """"
            Case Else
                Return False
        End Select
        ' Zero from the archiver means success. Any other code makes Image2Doc return False.
        rCode = Arc.Compress(rArcMode, New IntPtr(0), tmpStr, Nothing, 0)
        If rCode = 0 Then Return True
        Return False
    End Function


End Class
