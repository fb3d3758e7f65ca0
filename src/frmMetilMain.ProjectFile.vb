Imports System.IO
Imports System.Text

Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a Shift-JIS project file in three parts: a header of key,value lines ending at
    ''' FileCount, then exactly that many grid rows, then nested analysis records up to an EOF line.
    ''' It returns False without touching the grid or labels if the file cannot be opened, the first
    ''' field is not MeTilTran, or no positive FileCount is found; a file that breaks off after that
    ''' returns False with the grid emptied.
    ''' </summary>
    Private Function LoadRelocation(ByVal Filename As String) As Boolean

        Dim s As StreamReader
        Dim work() As String
        Dim Mode As Integer = 0
        Dim counter As Integer = 0
        Dim str_in As String = ""
        Dim str_out As String = ""
        Dim value As String
        Dim time0 As Long
        Dim time1 As Long
        Dim time2 As Long

        ' The frequency is read before opening the file so time0 is ready when the elapsed ticks
        ' are divided.
        QueryPerformanceFrequency(time0)

        ' Lets pending paint and input messages run before the blocking read starts.
        Application.DoEvents()
        Dim EncodingSets As Encoding = Encoding.GetEncoding("Shift-JIS")
        Try
            s = My.Computer.FileSystem.OpenTextFileReader(Filename, EncodingSets)
        Catch ex As Exception
            Return False
        End Try

        QueryPerformanceCounter(time1)

        ' The header line is MeTilTran followed by the format mode, which later picks one of four
        ' row layouts.
        work = Split(s.ReadLine, ",")
        If work(0) = "MeTilTran" Then
            Mode = CInt(work(1))
        Else
            s.Close()
            Return False
        End If
        Do Until s.EndOfStream
            value = s.ReadLine()
            ' Lines without a comma are skipped, and unknown keys are ignored.
            If InStr(value, ",") > 0 Then
                work = Split(value, ",")
                Select Case work(0)
                    Case "Input"
                        str_in = work(1)
                        ' The lowercased extension picks the archive mode, so "Book.ZIP" gives
                        ' ".zip" and Zip; any other extension, or none, means plain files.
                        Select Case LCase(Path.GetExtension(str_in))
                            Case ".lzh"
                                m_ArcMode = Arc.eArcMode.Lha
                            Case ".zip"
                                m_ArcMode = Arc.eArcMode.Zip
                            Case ".rar"
                                m_ArcMode = Arc.eArcMode.Rar
                            Case Else
                                m_ArcMode = Arc.eArcMode.File
                        End Select
                    Case "Output"
                        str_out = work(1)
                    Case "FileCount"
                        counter = CInt(work(1))
                        ' FileCount must be the last header key, because the grid rows are read
                        ' directly after it.
                        Exit Do
                End Select
            End If
        Loop
        ' m_ArcMode may already have been changed by an Input line even when this returns False.
        If counter <= 0 Then
            s.Close()
            Return False
        End If

        ' bLoading stays True from here until the grid is rebound and the file closed.
        bLoading = True
        labInput.Text = str_in
        labOutput.Text = str_out
        SetButton(False)

        Dim data As DataTable
        data = CreateGridTable()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Try
            For i = 0 To counter - 1
                work = SplitEX(s.ReadLine)

                ' Short rows are padded with empty strings up to index 13, so a row of 8 fields
                ' (UBound 7) gets work(8) to work(13) set to "" and every mode can index without
                ' running past the array.
                If UBound(work) < 13 Then
                    j = UBound(work)
                    ReDim Preserve work(13)
                    For k = j + 1 To 13
                        work(k) = ""
                    Next
                End If

                ' Every mode yields 14 values per row; mode 0 fills column 11 with the Input path, 12
                ' with "0" and 13 with "-", mode 1 moves field 11 into column 5, and mode 2 shifts
                ' fields 3 to 9 one column right.
                Select Case Mode
                    Case 0
                        data.Rows.Add(New Object() {work(0), work(1), work(2), "", "", "", work(3), work(4), work(5), work(6), work(7), str_in, "0", "-"})
                    Case 1
                        data.Rows.Add(New Object() {work(0), work(1), work(2), "", "", work(11), work(3), work(4), work(5), work(6), work(7), work(8), work(9), work(10)})
                    Case 2
                        data.Rows.Add(New Object() {work(0), work(1), work(2), "", "", work(3), work(4), work(5), work(6), work(7), work(8), work(9), work(10), work(11)})
                    Case 3
                        ' Mode 3 stores the split line as the row unchanged.
                        data.Rows.Add(work)
                    Case Else
                        'バージョン認証で区別すべき。
                End Select
            Next
            Me.labMessage.Text = "プロジェクト読み込み中"
            Me.labMessage.Visible = True
            ' A fully transparent label docked to fill the form covers it while the analysis records
            ' load.
            Me.labMessage.BackColor = Color.FromArgb(0, 0, 0, 0)
            Me.labMessage.Dock = DockStyle.Fill
            ' The bar counts bytes of the file; LoadAnalyze sets it to the stream position, which
            ' moves in buffer-sized steps, so progress advances in jumps.
            Me.ProgressBar1.Maximum = CInt(s.BaseStream.Length)
            Me.ProgressBar1.Value = 0
            ' The old analysis list is dropped and collected before the new one is built.
            Me.m_AnalyzeList = Nothing
            GC.Collect()
            Me.m_AnalyzeList = New System.Collections.ArrayList
            ' Only AnalyzeCount and EOF lines are acted on; the loop has no other exit than an EOF
            ' line (a file without one ends in the Catch below).
            Do
                work = s.ReadLine.Split(","c)
                Select Case Trim(work(0))
                    Case "AnalyzeCount"
                        LoadAnalyze(s, CInt(work(1)), Me.m_AnalyzeList)
                    Case "EOF"
                        Exit Do
                End Select
            Loop
        Catch ex As Exception
            ' A line that is missing (the file ends early or has no EOF line) or unreadable ends
            ' the load as a failed one, with the file closed. The old analysis may be gone by
            ' then, so the grid is emptied with it, its page leaves the view as in PreScan, and
            ' the form is unlocked.
            s.Close()
            gridDir.DataSource = Nothing
            m_SrcImage = Nothing
            picView.BackgroundImage = Nothing
            bLoading = False
            Me.labMessage.Visible = False
            Me.ProgressBar1.Value = 0
            SetButton(True)
            Return False
        End Try
        s.Close()
        s = Nothing

        QueryPerformanceCounter(time2)
        Dim timer As Double
        timer = (time2 - time1) / time0

        ' Autosizing is off and layout suspended while binding and colouring, then turned back on
        ' so rows and columns are measured once at ResumeLayout.
        With gridDir
            .SuspendLayout()
            .DataSource = Nothing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            BindGridTable(data)
            SetCellColor(False)
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            .ResumeLayout(True)
        End With

        Me.m_Filename = Filename
        bLoading = False
        Me.ProgressBar1.Value = 0
        SetDocInfo()
        ' Uses the same arguments btnConv_Click uses after conversion, so the view is refreshed in
        ' the same way after a load.
        SetSelectedRowChange(True, False, 0, 127, 255, True)
        SetEditing(False)
        SetButton(True)
        Me.labMessage.Visible = False

        Return True
    End Function

    ''' <summary>
    ''' Writes what LoadRelocation reads back: the mode 3 header with FileCount last, the grid rows
    ''' in the order shown, then one Analyze record per page (m_AnalyzeList index = cell 0) with its
    ''' groups, each followed by its pre-lines and composed lines, every composed line by its
    ''' characters and every character by its ruby, and EOF. Flags go out as numbers (-1/0) and the
    ''' angle in invariant notation, because the loader reads them through Str2Val. On success the
    ''' file becomes the current project and the edit mark is cleared, as after LoadRelocation.
    ''' </summary>
    Private Function SaveRelocation(ByVal Filename As String) As Boolean
        Dim s As StreamWriter
        Dim EncodingSets As Encoding = Encoding.GetEncoding("Shift-JIS")
        Try
            s = My.Computer.FileSystem.OpenTextFileWriter(Filename, False, EncodingSets)
        Catch ex As Exception
            Return False
        End Try

        s.WriteLine("MeTilTran,3")
        s.WriteLine("Input," & labInput.Text)
        s.WriteLine("Output," & labOutput.Text)
        s.WriteLine("FileCount," & gridDir.Rows.Count)
        Dim work(CELL_MAX) As String
        For Each row As DataGridViewRow In gridDir.Rows
            For i As Integer = 0 To CELL_MAX
                ' Convert.ToString gives "" for a DBNull cell, where CStr would throw.
                work(i) = Convert.ToString(row.Cells(i).Value)
            Next
            ' Each field goes in double quotes, which SplitEX drops, so a comma in a file name
            ' stays inside its field.
            s.WriteLine("""" & Join(work, """,""") & """")
        Next

        s.WriteLine("AnalyzeCount," & m_AnalyzeList.Count)
        For i As Integer = 0 To m_AnalyzeList.Count - 1
            Dim GroupList As ArrayList = m_AnalyzeList(i)
            s.WriteLine("Analyze," & i & "," & GroupList.Count)
            For j As Integer = 0 To GroupList.Count - 1
                Dim grp As CGroup = GroupList(j)
                s.WriteLine("Group," & j & "," & Rectangle2Text(grp.Rect) & "," & grp.GroupStatus.ToString & "," & CInt(grp.bYokogaki) & "," & CInt(grp.IsDangumi) & "," & grp.PreTategaki.Count & "," & grp.PreYokogaki.Count & "," & grp.CompTategaki.Count)
                ' CPreTate and CPreYoko carry the same fields, so one late-bound loop writes both
                ' lists, in the order LoadGroup reads them.
                For Each key As String In New String() {"PreTategaki", "PreYokogaki"}
                    Dim PreList As ArrayList = IIf(key = "PreTategaki", grp.PreTategaki, grp.PreYokogaki)
                    For k As Integer = 0 To PreList.Count - 1
                        Dim pre As Object = PreList(k)
                        s.WriteLine(key & "," & k & "," & Rectangle2Text(pre.Rect) & "," & CInt(pre.bAngle) & "," & CDbl(pre.Angle).ToString("R", Globalization.CultureInfo.InvariantCulture) & "," & CInt(pre.IsRubi) & "," & CInt(pre.IsTitle) & "," & CInt(pre.IsVisible))
                    Next
                Next
                For k As Integer = 0 To grp.CompTategaki.Count - 1
                    Dim comp As CCompTate = grp.CompTategaki(k)
                    s.WriteLine("CompTategaki," & k & "," & Rectangle2Text(comp.Rect) & "," & CInt(comp.IsHead) & "," & CInt(comp.IsFoot) & "," & CInt(comp.IsAddCr) & "," & CInt(comp.IsPageHead) & "," & CInt(comp.IsPageFoot) & "," & CInt(comp.IsDown) & "," & CInt(comp.IsVisible) & "," & CInt(comp.IsPicture) & "," & comp.MojiList.Count)
                    For m As Integer = 0 To comp.MojiList.Count - 1
                        Dim moji As CCompMoji = comp.MojiList(m)
                        s.WriteLine("CompMoji," & m & "," & Rectangle2Text(moji.Rect) & "," & CInt(moji.IsNull) & "," & CInt(moji.IsUpKinsoku) & "," & CInt(moji.IsDownKinsoku) & "," & CInt(moji.IsLast) & "," & CInt(moji.IsVisble) & "," & moji.RubiList.Count)
                        For Each rubi As COnceMoji In moji.RubiList
                            s.WriteLine("Rubi," & Rectangle2Text(rubi.Rect))
                        Next
                    Next
                Next
            Next
        Next
        s.WriteLine("EOF")
        s.Close()

        Me.m_Filename = Filename
        SetEditing(False)
        SetButton(True)
        Return True
    End Function

    ''' <summary>
    ''' Reads Count Analyze lines, each giving in field 2 the number of Group records that follow
    ''' it, and appends one ArrayList of CGroup per Analyze line to AnalyzeList; nothing is read
    ''' when Count is zero, leaving the next line for the caller.
    ''' </summary>
    Private Function LoadAnalyze(ByRef fn As StreamReader, ByVal Count As Integer, ByRef AnalyzeList As ArrayList) As Boolean
        Dim i As Integer
        If Count = 0 Then Return True
        Dim x As ArrayList() = New ArrayList(Count - 1) {}
        Dim value As String
        Dim work() As String

        For i = 0 To Count - 1
            value = fn.ReadLine()
            work = value.Split(","c)
            If Trim(work(0)) = "Analyze" Then
                x(i) = New ArrayList
                Me.LoadGroup(fn, CInt(Str2Val(work(2))), x(i))
                ' Progress is updated once per Analyze record, and DoEvents keeps the form
                ' repainting during long loads.
                Me.ProgressBar1.Value = CInt(fn.BaseStream.Position)
                Application.DoEvents()
            Else
                Debugger.Break()
            End If
        Next
        ' Capacity is set before AddRange so the list grows only once.
        AnalyzeList.Capacity = Count
        AnalyzeList.AddRange(x)
        Return True
    End Function

    ''' <summary>
    ''' Each Group line carries its rectangle in field 2, status, two flags, and in fields 6 to 8
    ''' the counts of its PreTategaki, PreYokogaki and CompTategaki records; for counts 2, 1 and 3
    ''' the next lines are two PreTategaki, one PreYokogaki, then three CompTategaki each followed
    ''' by its own sub-records.
    ''' </summary>
    Private Function LoadGroup(ByRef fn As StreamReader, ByVal Count As Integer, ByRef GroupList As ArrayList) As Boolean
        Dim i As Integer
        If Count = 0 Then Return True
        Dim x As CGroup() = New CGroup(Count - 1) {}
        Dim value As String
        Dim work() As String

        For i = 0 To Count - 1
            value = fn.ReadLine()
            work = value.Split(","c)
            If Trim(work(0)) = "Group" Then
                x(i) = New CGroup
                With x(i)
                    .Rect = Me.Text2Rectangle(work(2))
                    .GroupStatus = Me.Str2GroupStatus(work(3))
                    .bYokogaki = CBool(Str2Val(work(4)))
                    .IsDangumi = CBool(Str2Val(work(5)))
                End With
                ' The three loaders must run in this order, because the file stores the child
                ' records in exactly this sequence and each loader consumes its lines from the
                ' shared reader.
                Me.LoadPreTategaki(fn, CInt(Str2Val(work(6))), x(i))
                Me.LoadPreYokogaki(fn, CInt(Str2Val(work(7))), x(i))
                Me.LoadCompTategaki(fn, CInt(Str2Val(work(8))), x(i))
            Else
                Debugger.Break()
                Return False
            End If
        Next
        GroupList.Capacity = Count
        GroupList.AddRange(x)

        Return True
    End Function

    ''' <summary>
    ''' Reads Count PreTategaki lines: rectangle in field 2, then the angle flag, angle value and
    ''' three flags; CBool turns any nonzero value into True.
    ''' </summary>
    Private Function LoadPreTategaki(ByRef fn As StreamReader, ByVal Count As Integer, ByRef newGroup As CGroup) As Boolean
        Dim i As Integer
        If Count = 0 Then Return True
        Dim x As CPreTate() = New CPreTate(Count - 1) {}
        Dim work As String()
        Dim value As String

        For i = 0 To Count - 1
            value = fn.ReadLine
            work = value.Split(","c)
            If Trim(work(0)) = "PreTategaki" Then
                x(i) = New CPreTate
                With x(i)
                    .Rect = Text2Rectangle(work(2))
                    .bAngle = CBool(Str2Val(work(3)))
                    .Angle = CDbl(Str2Val(work(4)))
                    .IsRubi = CBool(Str2Val(work(5)))
                    .IsTitle = CBool(Str2Val(work(6)))
                    .IsVisible = CBool(Str2Val(work(7)))
                End With
            Else
                Debugger.Break()
                Return False
            End If
        Next
        newGroup.PreTategaki.Capacity = Count
        newGroup.PreTategaki.AddRange(x)
        Return True
    End Function

    ''' <summary>
    ''' Uses the same field layout as LoadPreTategaki but expects PreYokogaki lines and fills
    ''' PreYokogaki.
    ''' </summary>
    Private Function LoadPreYokogaki(ByRef fn As StreamReader, ByVal Count As Integer, ByRef newGroup As CGroup) As Boolean
        Dim i As Integer
        If Count = 0 Then Return True
        Dim x As CPreYoko() = New CPreYoko(Count - 1) {}
        Dim work As String()
        Dim value As String

        For i = 0 To Count - 1
            value = fn.ReadLine
            work = value.Split(","c)
            If Trim(work(0)) = "PreYokogaki" Then
                x(i) = New CPreYoko
                With x(i)
                    .Rect = Me.Text2Rectangle(work(2))
                    .bAngle = CBool(Str2Val(work(3)))
                    .Angle = CDbl(Str2Val(work(4)))
                    .IsRubi = CBool(Str2Val(work(5)))
                    .IsTitle = CBool(Str2Val(work(6)))
                    .IsVisible = CBool(Str2Val(work(7)))
                End With
            Else
                Debugger.Break()
                Return False
            End If
        Next
        newGroup.PreYokogaki.Capacity = Count
        newGroup.PreYokogaki.AddRange(x)
        Return True
    End Function

    ''' <summary>
    ''' Reads Count CompTategaki lines with the rectangle in field 2 and seven flags in fields 3 to
    ''' 9, and each line is immediately followed by its CompMoji lines.
    ''' </summary>
    Private Function LoadCompTategaki(ByRef fn As StreamReader, ByVal Count As Integer, ByRef newGroup As CGroup) As Boolean
        Dim i As Integer
        If Count = 0 Then Return True

        Dim x As CCompTate() = New CCompTate(Count - 1) {}
        Dim work As String()
        Dim value As String

        For i = 0 To Count - 1
            value = fn.ReadLine
            work = value.Split(","c)
            If Trim(work(0)) = "CompTategaki" Then
                x(i) = New CCompTate
                With x(i)
                    .Rect = Text2Rectangle(work(2))
                    .IsHead = CBool(Str2Val(work(3)))
                    .IsFoot = CBool(Str2Val(work(4)))
                    .IsAddCr = CBool(Str2Val(work(5)))
                    .IsPageHead = CBool(Str2Val(work(6)))
                    .IsPageFoot = CBool(Str2Val(work(7)))
                    .IsDown = CBool(Str2Val(work(8)))
                    .IsVisible = CBool(Str2Val(work(9)))
                    ' Field 10 is the picture flag and field 11 the number of CompMoji lines that
                    ' follow.
                    .IsPicture = CBool(Str2Val(work(10)))
                End With
                LoadCompMoji(fn, CInt(Str2Val(work(11))), x(i))
            Else
                Debugger.Break()
            End If
        Next
        newGroup.CompTategaki.Capacity = Count
        newGroup.CompTategaki.AddRange(x)
        Return True
    End Function

    ''' <summary>
    ''' Reads Count CompMoji lines, each with a rectangle, five flags and in field 8 the number of
    ''' Rubi lines that follow it.
    ''' </summary>
    Private Function LoadCompMoji(ByRef fn As StreamReader, ByVal Count As Integer, ByRef newCompTate As CCompTate) As Boolean
        Dim i As Integer
        If Count = 0 Then Return True

        Dim x As CCompMoji() = New CCompMoji(Count - 1) {}
        Dim work() As String
        Dim value As String

        For i = 0 To Count - 1
            value = fn.ReadLine
            work = value.Split(","c)
            If Trim(work(0)) = "CompMoji" Then
                x(i) = New CCompMoji
                With x(i)
                    .Rect = Text2Rectangle(work(2))
                    .IsNull = CBool(Str2Val(work(3)))
                    .IsUpKinsoku = CBool(Str2Val(work(4)))
                    .IsDownKinsoku = CBool(Str2Val(work(5)))
                    .IsLast = CBool(Str2Val(work(6)))
                    .IsVisble = CBool(Str2Val(work(7)))
                End With
                Me.LoadRubi(fn, CInt(Str2Val(work(8))), x(i))
            Else
                Debugger.Break()
            End If
        Next
        newCompTate.MojiList.Capacity = Count
        newCompTate.MojiList.AddRange(x)
        Return True
    End Function

    ''' <summary>
    ''' Reads Count Rubi lines; unlike the other records the rectangle is in field 1.
    ''' </summary>
    Private Function LoadRubi(ByRef fn As StreamReader, ByVal Count As Integer, ByRef newMoji As CCompMoji) As Boolean
        Dim i As Integer
        If Count = 0 Then Return True

        Dim x As COnceMoji() = New COnceMoji(Count - 1) {}
        Dim work() As String
        Dim value As String

        For i = 0 To Count - 1
            value = fn.ReadLine
            work = value.Split(","c)
            If Trim(work(0)) = "Rubi" Then
                x(i) = New COnceMoji(Me.Text2Rectangle(work(1)), False)
            Else
                Debugger.Break()
            End If
        Next
        newMoji.RubiList.Capacity = Count
        newMoji.RubiList.AddRange(x)
        Return True
    End Function

    ''' <summary>
    ''' 「変換→」ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnConv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditConv.Click, btnConv.Click
        ' Nothing happens unless at least one grid row is selected.
        If Me.gridDir.SelectedRows.Count = 0 Then Exit Sub
        Dim frm As New frmOutput
        frm.ShowDlg(Me)
        frm.Dispose()
        ' After the dialog closes, the selection display is refreshed and the preview repainted.
        Me.SetSelectedRowChange(True, False, 0, 127, 255, True)
        Me.picView.Invalidate()
    End Sub

    ''' <summary>
    ''' 「停止」ボタン: asks the running conversion or scan to stop; the loops test bStop after each
    ''' row's DoEvents, as frmOutput's stop button does.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        bStop = True
    End Sub

    ''' <summary>
    ''' ファイル変換を実行し、結果を表示する
    ''' </summary>
    ''' <param name="StartIndex"></param>
    ''' <param name="EndIndex"></param>
    ''' <param name="rProgressBar1"></param>
    ''' <remarks></remarks>
    Public Sub SetConvCiNonome(ByVal StartIndex As Integer, ByVal EndIndex As Integer, ByRef rProgressBar1 As ProgressBar)

        ' Passing -1 for both bounds converts every grid row.
        If StartIndex = -1 And EndIndex = -1 Then
            StartIndex = 0
            EndIndex = gridDir.Rows.Count - 1
        End If

        Dim item As DataGridViewRow
        Dim i As Integer
        ' One CiNonome, sized from the output image size setting, is shared by every row, and the
        ' same instance is handed to frmArrenView at the end.
        Dim nonome As CiNonome = New CiNonome(Me.m_Setting, Me.m_Option, Me.DOC_DocInfo, m_Setting.出力画像サイズ.Width, m_Setting.出力画像サイズ.Height)
        With gridDir
            For i = StartIndex To EndIndex
                item = .Rows(i)
                SetConvCiNonome(item, nonome)
                ' The caller must size rProgressBar1 so its Maximum covers one step per converted
                ' row, or assigning Value past it throws.
                rProgressBar1.Value += 1
                Application.DoEvents()
                ' DoEvents lets a stop click set bStop; it is checked after each row, so the
                ' current row always finishes before stopping.
                If bStop Then
                    MsgBox("変換を中断しました。", MsgBoxStyle.Exclamation, "停止ボタン")
                    Exit For
                End If
            Next
        End With
        ' The result view opens even after a stop, showing the rows converted so far.
        Dim GridPage As frmArrenView = New frmArrenView
        GridPage.ShowDlg(Me, nonome)
    End Sub

    ''' <summary>
    ''' Lays one grid row's page out onto the shared CiNonome pages, from the row's file, angle,
    ''' level, groups and character size.
    ''' </summary>
    Private Sub SetConvCiNonome(ByVal row As DataGridViewRow, ByRef nonome As CiNonome)
        Dim FileInfo As CiNonome.sFileInfo
        Dim EstSize As Size
        Dim GroupList As ArrayList = LoadConvRow(row, EstSize)
        If GroupList Is Nothing Then Exit Sub
        FileInfo.BaseFilename = labInput.Text
        FileInfo.ArcMode = m_ArcMode
        FileInfo.Path = row.Cells(CELL_PATH).Value
        FileInfo.Filename = row.Cells(CELL_FILE).Value
        FileInfo.Len = CLng(row.Cells(CELL_SIZE).Value)
        FileInfo.Memo = row.Cells(CELL_MEMO).Value
        nonome.Analyze2Page(m_NovelAnalyze, GroupList, EstSize, FileInfo)
    End Sub

#Region "文字列変換"
    ''' <summary>
    ''' Splits a project-file grid row at commas, except inside double quotes, which are dropped:
    ''' a,"b,c",d gives a / b,c / d.
    ''' </summary>
    Public Shared Function SplitEX(ByVal Line As String) As String()
        Dim Fields As New List(Of String)
        Dim sField As New StringBuilder
        Dim bQuote As Boolean = False
        For Each c As Char In Line
            If c = """"c Then
                bQuote = Not bQuote
            ElseIf c = ","c And Not bQuote Then
                Fields.Add(sField.ToString)
                sField.Length = 0
            Else
                sField.Append(c)
            End If
        Next
        Fields.Add(sField.ToString)
        Return Fields.ToArray
    End Function

    ''' <summary>
    ''' Reads a number field of the project file as Val does ("1.50" gives 1.5, "" or text gives 0);
    ''' "True" and "False" give -1 and 0, so CBool reads either way of writing a flag.
    ''' </summary>
    Public Shared Function Str2Val(ByVal Value As String) As Double
        Select Case LCase(Trim(Value))
            Case "true"
                Return -1
            Case "false"
                Return 0
        End Select
        Return Val(Value)
    End Function

    ''' <summary>
    ''' Reads a group status written by name (Text) or by number (1); anything else is None.
    ''' </summary>
    Public Shared Function Str2GroupStatus(ByVal Value As String) As CGroup.eGroupStatus
        Try
            Return CType([Enum].Parse(GetType(CGroup.eGroupStatus), Trim(Value), True), CGroup.eGroupStatus)
        Catch ex As Exception
            Return CGroup.eGroupStatus.None
        End Try
    End Function

    ''' <summary>
    ''' Rectangle as "X:Y:W:H" (no comma, so it fits one project-file field), e.g. "10:20:30:40".
    ''' </summary>
    Public Shared Function Rectangle2Text(ByVal Rect As Rectangle) As String
        Return Rect.X & ":" & Rect.Y & ":" & Rect.Width & ":" & Rect.Height
    End Function

    ''' <summary>
    ''' Inverse of Rectangle2Text; "-" or "" gives an empty rectangle.
    ''' </summary>
    Public Shared Function Text2Rectangle(ByVal Text As String) As Rectangle
        Dim v() As Integer = Text2Values(Text, 4)
        Return New Rectangle(v(0), v(1), v(2), v(3))
    End Function

    ''' <summary>
    ''' Character size as "W:H", e.g. "36:38".
    ''' </summary>
    Public Shared Function Size2Text(ByVal Sz As Size) As String
        Return Sz.Width & ":" & Sz.Height
    End Function

    ''' <summary>
    ''' Inverse of Size2Text; "-" (size not known) gives Size.Empty, whose Width 0 the callers test.
    ''' </summary>
    Public Shared Function Text2Size(ByVal Text As String) As Size
        Dim v() As Integer = Text2Values(Text, 2)
        Return New Size(v(0), v(1))
    End Function

    ''' <summary>
    ''' Level as "Black:Gray:White", e.g. "0:127:255"; frmLevelCopy calls it through the class.
    ''' </summary>
    Public Shared Function Level2Text(ByVal Level As CLevel) As String
        Return Level.Black & ":" & Level.Gray & ":" & Level.White
    End Function

    ''' <summary>
    ''' Inverse of Level2Text, always a new CLevel; "-" or "" (no level stored) gives 0:127:255,
    ''' the level that changes nothing.
    ''' </summary>
    Public Shared Function Text2Level(ByVal Text As String) As CLevel
        Dim v() As Integer = Text2Values(Text, 3)
        If v(2) = 0 Then Return New CLevel(0, &H7F, &HFF)
        Return New CLevel(v(0), v(1), v(2))
    End Function

    ''' <summary>
    ''' Reads Count numbers separated by ":"; missing or unreadable ones are 0.
    ''' </summary>
    Private Shared Function Text2Values(ByVal Text As String, ByVal Count As Integer) As Integer()
        Dim v(Count - 1) As Integer
        Dim work() As String = Split(Text & "", ":")
        For i As Integer = 0 To Math.Min(Count, work.Length) - 1
            v(i) = CInt(Val(work(i)))
        Next
        Return v
    End Function
#End Region

End Class
