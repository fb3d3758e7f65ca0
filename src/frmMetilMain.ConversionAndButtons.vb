Imports System.IO
Imports System.Text

Partial Public Class frmMetilMain

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 再配置の前処理
    ''' </summary>
    Public Function SetConvExec(ByVal StartIndex As Integer, ByVal EndIndex As Integer, ByRef rProgressBar1 As ProgressBar) As Boolean
        ' Collects the output mode, target path, page size, split and compression settings that
        ' are handed to CMeTilRearrange in one structure.
        Dim sFileInfo As New CImage2Doc.sFileInfo
        Dim clsRelocation As CMeTilRearrange
        ' Starts as the output folder; for PDF, LRF, Lha and Zip it is replaced by the full file
        ' path chosen in the save dialog.
        Dim strOutput As String = labOutput.Text

        ' Passing -1 for both bounds means the whole grid; with an empty grid EndIndex becomes -1,
        ' so the row loop never runs.
        If StartIndex = -1 And EndIndex = -1 Then
            StartIndex = 0
            EndIndex = gridDir.Rows.Count - 1
        End If

        ' Only folder output needs the folder to exist beforehand; the four single-file formats
        ' get their path from the save dialog instead.
        If m_Setting.出力画像形式 <> CMeTilSetting.e画像形式.PDF And m_Setting.出力画像形式 <> CMeTilSetting.e画像形式.LRF And m_Setting.出力画像形式 <> CMeTilSetting.e画像形式.Lha And m_Setting.出力画像形式 <> CMeTilSetting.e画像形式.Zip Then
            'フォルダに出力する場合で出力フォルダのチェック
            Try
                If Not System.IO.Directory.Exists(strOutput) Then
                    '出力フォルダが存在しないならば作る
                    MkDir(strOutput)
                End If
            Catch ex As Exception
                ' No controls have been locked yet at this point, so returning False here needs no
                ' restore step.
                MsgBox("""" & strOutput & """ にアクセスできませんでした。", MsgBoxStyle.Exclamation, "再配置")
                ' The unreachable path is passed to EraseMenuOutput before the function gives up.
                EraseMenuOutput(strOutput)
                Return False
            End Try

        End If

        'エクスポート先の設定
        Dim dlgSaveFileDialog As SaveFileDialog

        ' Single-file formats ask for a file name, because several exports into the same folder
        ' would otherwise need distinct names.
        Select Case m_Setting.出力画像形式
            Case CMeTilSetting.e画像形式.PDF, CMeTilSetting.e画像形式.LRF, CMeTilSetting.e画像形式.Lha, CMeTilSetting.e画像形式.Zip
                'エクスポートフォルダが同一の場合はファイル名を指定する必要あり
                dlgSaveFileDialog = New SaveFileDialog()

                ' The suggested name takes the input name with the extension swapped; for example,
                ' an input of scan.zip becomes scan.pdf for PDF output.
                Select Case m_Setting.出力画像形式
                    Case CMeTilSetting.e画像形式.PDF
                        sFileInfo.OutputMode = CImage2Doc.eOutputMode.PDF
                        dlgSaveFileDialog.Filter = "Acrobatファイル(*.PDF)|*.pdf"
                        dlgSaveFileDialog.FileName = System.IO.Path.ChangeExtension(labInput.Text, ".pdf")
                    Case CMeTilSetting.e画像形式.LRF
                        sFileInfo.OutputMode = CImage2Doc.eOutputMode.LRF
                        dlgSaveFileDialog.Filter = "BBeBファイル(*.LRF)|*.lrf"
                        dlgSaveFileDialog.FileName = System.IO.Path.ChangeExtension(labInput.Text, ".lrf")
                    Case CMeTilSetting.e画像形式.Lha
                        sFileInfo.OutputMode = CImage2Doc.eOutputMode.Lha
                        dlgSaveFileDialog.Filter = "Lhaファイル(*.lzh)|*.lzh"
                        dlgSaveFileDialog.FileName = System.IO.Path.ChangeExtension(labInput.Text, ".lzh")
                    Case CMeTilSetting.e画像形式.Zip
                        sFileInfo.OutputMode = CImage2Doc.eOutputMode.Zip
                        dlgSaveFileDialog.Filter = "Zipファイル(*.zip)|*.zip"
                        dlgSaveFileDialog.FileName = System.IO.Path.ChangeExtension(labInput.Text, ".zip")
                End Select

                ' Keeps only the file-name part of the suggestion and places it in the output
                ' folder, with YenMark applied to the folder.
                dlgSaveFileDialog.FileName = CImage2Doc.YenMark(strOutput) & System.IO.Path.GetFileName(dlgSaveFileDialog.FileName)
                ' Me is passed as owner so the dialog is modal to this form.
                If dlgSaveFileDialog.ShowDialog(Me) = DialogResult.OK Then
                    strOutput = dlgSaveFileDialog.FileName
                Else
                    ' On cancel the grid selection is set again with the same call used after a
                    ' finished conversion, and False is returned before anything is locked.
                    Call SetSelectedRowChange(True, False, 0, 127, 255, True)
                    Return False
                End If
            Case Else
                '画像フォルダへの出力なので
                sFileInfo.OutputMode = CImage2Doc.eOutputMode.File
        End Select

        'Lha、Zip出力の場合で入力ファイルと出力ファイルが同じ場合の入力に注意を促す
        Select Case m_Setting.出力画像形式
            Case CMeTilSetting.e画像形式.Lha, CMeTilSetting.e画像形式.Zip
                ' The comparison is case-insensitive through UCase, so paths differing only in
                ' letter case count as the same file; only Lha and Zip are checked.
                If UCase(labInput.Text) = UCase(strOutput) Then
                    MsgBox("入力ファイルと出力ファイルが同じため出力できません。", MsgBoxStyle.Exclamation)
                    Return False
                End If
        End Select

        ' For folder output this is the folder; for the other formats it is the full file path
        ' from the dialog.
        sFileInfo.BaseFilename = strOutput
        sFileInfo.DirectionR2L = False
        sFileInfo.width = m_Setting.出力画像サイズ.Width
        sFileInfo.height = m_Setting.出力画像サイズ.Height

        ' IIf returns Object, hence CInt; with page splitting off, a split count of 0 is passed.
        sFileInfo.SplitLine = CInt(IIf(m_Setting._ページ分割, m_Setting._ページ分割_ページ分割数, 0))
        sFileInfo.intSplitCol = m_Setting._ページ分割_連番桁数
        sFileInfo.strSplitBind = m_Setting._ページ分割_連番接続文字
        ' Accepted LHA methods are the single characters 0 to 9 and a; anything else is written
        ' back into the settings as 2, so the correction persists.
        Select Case m_Setting._圧縮_Lha圧縮方式
            Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "a"
                sFileInfo.strLHA_Comp = m_Setting._圧縮_Lha圧縮方式
            Case Else
                m_Setting._圧縮_Lha圧縮方式 = "2"
                sFileInfo.strLHA_Comp = "2"
        End Select
        ' Zip level must be 0 to 9 and is sent as a one-digit string; an out-of-range value is
        ' reset to 6 in the settings as well.
        Select Case m_Setting._圧縮_Zip圧縮率
            Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9
                sFileInfo.strZIP_Comp = m_Setting._圧縮_Zip圧縮率.ToString("0")
            Case Else
                m_Setting._圧縮_Zip圧縮率 = 6
                sFileInfo.strZIP_Comp = "6"
        End Select

        'Relocationの初期化
        clsRelocation = New CMeTilRearrange(m_Setting, m_Option, sFileInfo, DOC_DocInfo)

        'ボタンをIMEタイトル表示などの初期設定
        SetButton(False)
        ' SetButton(False) leaves btnStop alone, so it is switched on separately to remain the
        ' only active control.
        btnStop.Enabled = True
        ' Cleared before the loop so a stop request left over from an earlier run does not abort
        ' this one.
        bStop = False
        labMessage.Text = "再配置実行中"
        labMessage.Visible = True

        ' Alpha 0 makes the label background transparent, and Dock Fill stretches it over its
        ' container while conversion runs.
        labMessage.BackColor = Color.FromArgb(0, 0, 0, 0) '透明
        labMessage.Dock = DockStyle.Fill

        Dim intPass, intRow As Integer
        Dim bBlank As Boolean

        'エクスポートタイプ判別によりエクスポート内容を選択
        For intPass = 1 To IIf(m_Setting.出力画像形式 = CMeTilSetting.e画像形式.PDF, 2, 1)
            ' bBlank is True by default; only the first PDF pass sets it to False.
            bBlank = True
            Select Case m_Setting.出力画像形式
                Case CMeTilSetting.e画像形式.PDF
                    ' PDF runs two passes, and the progress bar is reset only in pass 1, so pass 2
                    ' continues the count; for rows 2 to 5 the maximum is 8, with 4 steps per
                    ' pass.
                    If intPass = 1 Then
                        '「背表紙」の出力
                        bBlank = False
                        rProgressBar1.Value = 0
                        rProgressBar1.Maximum = (EndIndex - StartIndex + 1) * 2 '再配置、変換
                    End If
                Case Else
                    ' All other formats use a single pass, with one progress step per row.
                    rProgressBar1.Value = 0
                    rProgressBar1.Maximum = EndIndex - StartIndex + 1
            End Select

            ' The last argument is EndIndex minus StartIndex, one less than the row count (3 for
            ' rows 2 to 5); if the start fails (the file cannot be made), the run ends as a stopped
            ' one, so the window is unlocked again and False is returned.
            If clsRelocation.StartRelocation(strOutput, False, Nothing, bBlank, EndIndex - StartIndex) = False Then
                bStop = True
                Exit For
            End If
            ' Reset after the start call, so only a stop requested during the row loop below
            ' counts.
            bStop = False
            'エクスポートタイプ判別によりエクスポート内容を選択

            With gridDir
                ' Rows are handled in grid order between the two inclusive bounds.
                For intRow = StartIndex To EndIndex '再配置することを確定した行だけ
                    ' Calls the overload that processes one grid row through the shared
                    ' clsRelocation.
                    Call SetConvExec(.Rows(intRow), clsRelocation)
                    rProgressBar1.Value += 1
                    ' Lets pending window messages, such as a click on btnStop, run between rows;
                    ' bStop is tested right after.
                    System.Windows.Forms.Application.DoEvents()
                    If bStop = True Then
                        MsgBox("変換を中断しました。", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), "停止ボタン")
                        Exit For
                    End If
                Next
            End With

            ' A stopped run is cancelled rather than ended, and the outer loop is left, so the
            ' second PDF pass is skipped.
            If bStop Then clsRelocation.CancelRelocation() Else clsRelocation.EndRelocation()
            If bStop Then Exit For
        Next

        ' Restore steps run on both the completed and the stopped path, undoing the lock and
        ' overlay set before the loop.
        rProgressBar1.Value = 0
        labMessage.Visible = False
        'ボタンを元に戻す
        Call SetButton(True)
        btnStop.Enabled = False

        '変換後に行が増えて未選択になるため選択しなおす
        Call SetSelectedRowChange(True, False, 0, 127, 255, True)

        ' True means every pass finished; a stop gives False after the interrupt message already
        ' shown.
        If Not bStop Then
            Beep()
            MsgBox("変換を完了しました。", CType(MsgBoxStyle.Information + MsgBoxStyle.OkOnly, MsgBoxStyle), "変換")
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rearranges one grid row's page through rel: the page at the row's angle and level, its
    ''' groups, character size and memo (しおり).
    ''' </summary>
    Private Sub SetConvExec(ByVal row As DataGridViewRow, ByRef rel As CMeTilRearrange)
        Dim EstSize As Size
        Dim GroupList As ArrayList = LoadConvRow(row, EstSize)
        If GroupList Is Nothing Then Exit Sub
        rel.Relocation(m_NovelAnalyze, GroupList, EstSize, row.Cells(CELL_MEMO).Value)
    End Sub

    ''' <summary>
    ''' Loads a row's page into m_NovelAnalyze as SetSelectedRowChange does and returns the row's
    ''' groups (Nothing when the image cannot be read). EstSize gets the row's character size, or
    ''' one estimated from the groups when the row has none, as frmTestView does.
    ''' </summary>
    Private Function LoadConvRow(ByVal row As DataGridViewRow, ByRef EstSize As Size) As ArrayList
        If Not LoadImage(labInput.Text, row.Cells(CELL_PATH).Value, row.Cells(CELL_FILE).Value, row.Cells(CELL_SIZE).Value, m_ArcMode, m_Option.プレビュー補間法) Then Return Nothing
        m_Level = Text2Level(row.Cells(CELL_LEVEL).Value)
        ImageRole(Val(row.Cells(CELL_ANGLE).Value), 0, 0, 100, m_Option.プレビュー補間法)
        Dim GroupList As ArrayList = m_AnalyzeList(CInt(row.Cells(CELL_GROUP_CODE).Value))
        EstSize = Text2Size(row.Cells(CELL_MOJI).Value)
        If EstSize.Width = 0 Then EstSize = m_NovelAnalyze.GetEstimatedSize(GroupList, 10)
        Return GroupList
    End Function

    ''' <summary>
    ''' ボタンの制御
    ''' </summary>
    ''' <param name="value">True:すべてのボタンを有効（Default）、False:すべてのボタンを無効</param>
    Public Sub SetButton(ByVal value As Boolean)

        ' True restores controls based on current state, mostly whether the grid has rows; False
        ' locks everything except btnStop.
        If value Then
            'フォルダボタンは、Rowがあっても無くても使用可能
            btnInput.Enabled = True
            btnOutput.Enabled = True
            btnInputArc.Enabled = True

            mnuFileInput.Enabled = True
            mnuFileOutput.Enabled = True
            mnuInputArc.Enabled = True

            mnuToolSetting.Enabled = True
            mnuToolOption.Enabled = True
            btnToolSetting.Enabled = True
            btnToolOption.Enabled = True

            ' Conversion needs at least one row and a non-empty output label.
            btnConv.Enabled = (gridDir.Rows.Count > 0 And labOutput.Text <> "")
            mnuEditConv.Enabled = (gridDir.Rows.Count > 0 And labOutput.Text <> "")

            ' Save needs rows and unsaved edits; Save As needs rows only.
            mnuFileSave.Enabled = (gridDir.Rows.Count > 0 And bEditing)
            btnFileSave.Enabled = (gridDir.Rows.Count > 0 And bEditing)
            mnuFileSaveAs.Enabled = (gridDir.Rows.Count > 0)
            mnuFileLoad.Enabled = True
            btnFileLoad.Enabled = True
            mnuFileRescan.Enabled = (labInput.Text <> "")
            btnFileRescan.Enabled = (labInput.Text <> "")

            ' Navigation, view, preview and history controls all depend only on the grid having
            ' rows.
            btnPrev.Enabled = gridDir.Rows.Count > 0
            btnNext.Enabled = gridDir.Rows.Count > 0

            mnuEditPrev.Enabled = gridDir.Rows.Count > 0
            mnuEditNext.Enabled = gridDir.Rows.Count > 0

            mnuViewGrid.Enabled = gridDir.Rows.Count > 0


            mnuToolTestView.Enabled = (gridDir.Rows.Count > 0)
            btnTooTestView.Enabled = (gridDir.Rows.Count > 0)

            mnuViewGrid.Enabled = gridDir.Rows.Count > 0
            mnuViewGroupNo.Enabled = gridDir.Rows.Count > 0
            chkGrid.Enabled = gridDir.Rows.Count > 0
            mnuViewBW.Enabled = gridDir.Rows.Count > 0
            chkBW.Enabled = gridDir.Rows.Count > 0

            '変換中でなければ各ボタンは有効にする
            btnInput.Enabled = True
            btnOutput.Enabled = True
            gridDir.Enabled = True
            mnuToolTestView.Enabled = (gridDir.Rows.Count > 0)
            mnuFileExit.Enabled = True
            mnuHelpIndex.Enabled = True
            tabEditMode.Enabled = (gridDir.Rows.Count > 0)
            btnPage_Page.Enabled = (gridDir.Rows.Count > 0)
            btnPage_Group.Enabled = (gridDir.Rows.Count > 0)
            btnPage_Line.Enabled = (gridDir.Rows.Count > 0)
            mnuHelpAbout.Enabled = True

            mnuFileArcFiles.Enabled = (m_ArcFiles.Count > 0)
            mnuFileInputs.Enabled = (m_Inputs.Count > 0)
            mnuFileOutputs.Enabled = (m_Outputs.Count > 0)
            mnuFileProjects.Enabled = (m_Relocations.Count > 0)

            btnHist.Enabled = (gridDir.Rows.Count > 0)
            mnuToolHist.Enabled = (gridDir.Rows.Count > 0)
            mnuToolLevelCopy.Enabled = (gridDir.Rows.Count > 0)

            ' cmbNombreMode and the top-level menus do not depend on the grid contents.
            cmbNombreMode.Enabled = True

            mnuFile.Enabled = True
            mnuEdit.Enabled = True
            mnuView.Enabled = True
            mnuTool.Enabled = True
            mnuHelp.Enabled = True
        Else
            ' Disabling the grid, tabs and every menu keeps the rows and settings from changing
            ' while the row loop calls DoEvents.
            btnInput.Enabled = False
            btnOutput.Enabled = False
            btnInputArc.Enabled = False

            mnuFileInput.Enabled = False
            mnuFileOutput.Enabled = False
            mnuInputArc.Enabled = False

            mnuToolSetting.Enabled = False
            mnuToolOption.Enabled = False
            btnToolSetting.Enabled = False
            btnToolOption.Enabled = False

            btnConv.Enabled = False
            mnuEditConv.Enabled = False
            mnuFileSave.Enabled = False
            btnFileSave.Enabled = False
            mnuFileSaveAs.Enabled = False
            mnuFileLoad.Enabled = False
            btnFileLoad.Enabled = False
            mnuFileRescan.Enabled = False
            btnFileRescan.Enabled = False

            btnPrev.Enabled = False
            btnNext.Enabled = False

            mnuEditPrev.Enabled = False
            mnuEditNext.Enabled = False

            mnuToolTestView.Enabled = False
            btnTooTestView.Enabled = False

            mnuViewGrid.Enabled = False
            mnuViewGroupNo.Enabled = False
            chkGrid.Enabled = False
            mnuViewBW.Enabled = False
            chkBW.Enabled = False


            btnInput.Enabled = False
            btnOutput.Enabled = False
            gridDir.Enabled = False
            mnuToolTestView.Enabled = False
            mnuFileExit.Enabled = False
            mnuHelpIndex.Enabled = False
            tabEditMode.Enabled = False
            btnPage_Page.Enabled = False
            btnPage_Group.Enabled = False
            btnPage_Line.Enabled = False
            mnuHelpAbout.Enabled = False

            '複数入力ファイル/出力フォルダの各メニューはいまはまだ無効
            mnuFileArcFiles.Enabled = False
            mnuFileInputs.Enabled = False
            mnuFileOutputs.Enabled = False
            mnuFileProjects.Enabled = False
            cmbNombreMode.Enabled = False

            btnHist.Enabled = False
            mnuToolHist.Enabled = False
            mnuToolLevelCopy.Enabled = False

            ' Disabling the top-level menus also blocks their submenus and shortcut keys.
            mnuFile.Enabled = False
            mnuEdit.Enabled = False
            mnuView.Enabled = False
            mnuTool.Enabled = False
            mnuHelp.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' フォーム上の編集中符号を設定する
    ''' </summary>
    ''' <param name="value">True:編集中、False:未編集</param>
    Public Sub SetEditing(ByVal value As Boolean)
        ' Stored publicly so SetButton can decide whether Save is enabled.
        bEditing = value

        ' For example, with title X, file dir\p.dat and value True the caption becomes "X -
        ' [p.dat] *"; with no file name it is "X *".
        Me.Text = m_Title & IIf(m_Filename = "", "", " - [" & Path.GetFileName(m_Filename) & "]") & IIf(value = True, " *", "")

        ' Unlike SetButton, this sets the Save controls from the flag alone, without checking the
        ' row count.
        btnFileSave.Enabled = value
        mnuFileSave.Enabled = value
    End Sub

    Private Function SaveINI(ByVal Filename As String) As Boolean
        Dim writeStream As StreamWriter
        ' The settings file is written in Shift-JIS, so it must be read back with the same
        ' encoding.
        Dim enc As Encoding = Encoding.GetEncoding("Shift-JIS")

        ' Append is False, so an existing file is overwritten completely.
        writeStream = My.Computer.FileSystem.OpenTextFileWriter(Filename, False, enc)

        '画面最大化ステータスの保存
        writeStream.WriteLine("Maximized=" & IIf(Me.WindowState = FormWindowState.Maximized, "True", "False"))

        ' Position and size are written only in the Normal state, so the values of a maximized or
        ' minimized window are never stored.
        If Me.WindowState = FormWindowState.Normal Then
            '画面位置、サイズの保存
            writeStream.WriteLine("Top=" & Me.Top.ToString)
            writeStream.WriteLine("Left=" & Me.Left.ToString)
            writeStream.WriteLine("Width=" & Me.Width.ToString)
            writeStream.WriteLine("Height=" & Me.Height.ToString)
        End If

        'スプリッタ位置の保存
        writeStream.WriteLine("SplitterDistance=" & Me.SplitContainer1.SplitterDistance.ToString)

        'デフォルトフォルダ情報の保存
        writeStream.WriteLine("DEFALUT_INPUT=" & m_DefaultInput)
        ' Keys are written exactly as spelled here, and anything that reads this file has to use
        ' the same spelling.
        writeStream.WriteLine("DEFALUT_OUTPUT=" & m_DefaultOutput)
        writeStream.WriteLine("DEFALUT_ARC=" & m_DefaultArc)

        'フォルダ自動生成の保存
        writeStream.WriteLine("MKDIR=" & m_Option._出力フォルダ自動生成)

        '表示環境
        '背景色
        writeStream.WriteLine("BACKCOLOR_R=" & m_Option._背景色.R.ToString)
        ' Each colour is stored as four separate decimal channels from 0 to 255, the alpha channel
        ' included.
        writeStream.WriteLine("BACKCOLOR_G=" & m_Option._背景色.G.ToString)
        writeStream.WriteLine("BACKCOLOR_B=" & m_Option._背景色.B.ToString)
        writeStream.WriteLine("BACKCOLOR_A=" & m_Option._背景色.A.ToString)
        'グリッド色
        writeStream.WriteLine("GRID_R=" & m_Option._グリッド色.R.ToString)
        writeStream.WriteLine("GRID_G=" & m_Option._グリッド色.G.ToString)
        writeStream.WriteLine("GRID_B=" & m_Option._グリッド色.B.ToString)
        writeStream.WriteLine("GRID_A=" & m_Option._グリッド色.A.ToString)
        '中心色
        writeStream.WriteLine("CENTER_R=" & m_Option._中心色.R.ToString)
        writeStream.WriteLine("CENTER_G=" & m_Option._中心色.G.ToString)
        writeStream.WriteLine("CENTER_B=" & m_Option._中心色.B.ToString)
        writeStream.WriteLine("CENTER_A=" & m_Option._中心色.A.ToString)
        'リストフォント
        writeStream.WriteLine("LISTFONT_NAME=" & m_Option._リスト表示フォント.Name)
        ' Font name and size are stored separately, so the font is rebuilt from these two values
        ' alone.
        writeStream.WriteLine("LISTFONT_SIZE=" & m_Option._リスト表示フォント.Size)

        'スキャン方法(Mode)
        writeStream.WriteLine("SCAN_MODE=" & CInt(m_Option._優先タイプ).ToString)

        '入力時即再配置
        writeStream.WriteLine("DIRECT_RELOCATION=" & m_Option._読み込み即再配置)

        '奇数・偶数明示
        writeStream.WriteLine("LIST_MOD=" & m_Option._奇数偶数ページ明示.ToString)

        'プレビュー窓表示モード
        writeStream.WriteLine("PREVIEW_MODEL=" & CInt(m_Option._プレビュー補間法))
        'プレビュー窓表示
        writeStream.WriteLine("PREVIEW_VIEW=" & m_Option._処理プレビュー)

        '複数入力アーカイブ
        If Not (m_Inputs Is Nothing) AndAlso m_Inputs.Count > 0 Then
            ' The loop index is capped at 8, so at most nine entries are written; for example, 12
            ' inputs write INPUT1 to INPUT9 from indices 0 to 8.
            Dim intInput As Integer
            intInput = m_Inputs.Count - 1
            If intInput > 8 Then intInput = 8
            For i As Integer = 0 To intInput
                writeStream.WriteLine("INPUT" & (i + 1).ToString("0") & "=" & m_Inputs(i))
            Next
        End If

        '開いたアーカイブの保存
        If Not (m_ArcFiles Is Nothing) AndAlso m_ArcFiles.Count > 0 Then
            Dim intArchive As Integer
            intArchive = m_ArcFiles.Count - 1
            If intArchive > 8 Then intArchive = 8
            For i As Integer = 0 To intArchive
                writeStream.WriteLine("ARCFILE" & (i + 1).ToString("0") & "=" & m_ArcFiles(i))
            Next
        End If

        '複数出力の保存
        If Not (m_Outputs Is Nothing) AndAlso m_Outputs.Count > 0 Then
            Dim intOutput As Integer
            intOutput = m_Outputs.Count - 1
            If intOutput > 8 Then intOutput = 8
            For i As Integer = 0 To intOutput
                writeStream.WriteLine("OUTPUT" & (i + 1).ToString("0") & "=" & m_Outputs(i))
            Next
        End If

        'プロジェクト番号の保存
        If Not (m_Relocations Is Nothing) AndAlso m_Relocations.Count > 0 Then
            Dim intRelocation As Integer
            intRelocation = m_Relocations.Count - 1
            If intRelocation > 8 Then intRelocation = 8
            For i As Integer = 0 To intRelocation
                writeStream.WriteLine("RELOCATION" & (i + 1).ToString("0") & "=" & m_Relocations(i))
            Next
        End If

        ' Close flushes the buffered text to disk; the file is complete only after this line.
        writeStream.Close()
        writeStream.Dispose()
        writeStream = Nothing
        Return True
    End Function


End Class 'frmMetilMain
