Option Strict Off
Option Explicit On
Imports System.IO

Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form

    '[031028-1.1]↓
    '[031028-1.1]↑
    '[031205-1.235]↓
    '[031205-1.235]↑

#Region " アプリケーションの設定 "

    'アプリケーションの設定ダイアログを出す
    Public Function ChangeSetting() As Boolean
        ' Returns True only when the dialog hands back a settings object. Nothing means it was
        ' cancelled, and the current m_Setting is kept.
        Dim objDialog As New frmSetting

        ' SetSetting runs before the dialog opens, so the dialog is shown the m_Setting that
        ' exists after that call.
        SetSetting()
        Dim SelectedValue As CMeTilSetting = objDialog.ShowDlg(m_Setting)
        If Not SelectedValue Is Nothing Then
            m_Setting = SelectedValue
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " デフォルトオプション設定 "
    Public Sub SetOption()
        With m_Setting
        End With
    End Sub

    'デフォルトオプション設定ダイアログを出す
    Public Function ChangeOption() As Boolean
        Dim objDialog As New frmOption

        SetOption()
        ' Same contract as ChangeSetting: a non-Nothing result replaces m_Option and returns True,
        ' and a cancel leaves it as it was.
        Dim SelectedValue As CMeTilOption = objDialog.ShowDlg(m_Option)
        If Not SelectedValue Is Nothing Then
            m_Option = SelectedValue
            Return True
        Else
            Return False
        End If

    End Function
#End Region

#Region "Documentプロパティ設定"
    ''' <summary>
    ''' Builds the document properties from the input path's last component and the grid. The two
    ''' callers run it only after PreScan has left at least one grid row selected, so Page holds the
    ''' scanned row count.
    ''' </summary>
    Private Sub SetDocInfo()
        Dim STitle As String
        STitle = System.IO.Path.GetFileName(labInput.Text)
        ' A folder name keeps any dots it has. An archive loses its extension, so
        ' "D:\scan\Book.zip" becomes the title "Book".
        If m_ArcMode <> Arc.eArcMode.File Then
            STitle = System.IO.Path.GetFileNameWithoutExtension(STitle)
        End If
        ' The ID is a fixed prefix followed by the current time to the second, so two loads within
        ' the same second get the same ID.
        DOC_DocInfo.BookID = "FBLP" & Now.ToString("yyMMddHHmmss")

        '[031205-1.235]↓
        If bTrimKakko Then
            ' With trimming on, the title goes through CTextConv.TrimKakko with the bVolume flag
            ' before it is stored; otherwise the name is used as it is.
            DOC_DocInfo.Title = CTextConv.TrimKakko(STitle, bVolume)
        Else
            DOC_DocInfo.Title = STitle
        End If

        If bGetAuthor Then
            ' The author is taken from the untrimmed STitle, so trimming the title does not remove
            ' the text the author is extracted from.
            DOC_DocInfo.Author = CTextConv.GetKakkoValue(STitle, Me.strGetAuthorS, Me.strGetAuthorE)
        Else
            DOC_DocInfo.Author = ""
        End If
        '[031205-1.235]↑

        DOC_DocInfo.Publisher = ""
        DOC_DocInfo.PublisherReading = ""
        DOC_DocInfo.Label = ""          '[031231-2.264]追加
        DOC_DocInfo.LabelReading = ""   '[031231-2.264]追加

        ' Each reading field starts as a copy of its display field, because no separate reading is
        ' available at this point.
        DOC_DocInfo.TitleReading = DOC_DocInfo.Title
        DOC_DocInfo.AuthorReading = DOC_DocInfo.Author
        DOC_DocInfo.PublisherReading = DOC_DocInfo.Publisher

        DOC_DocInfo.ISBNPrintable = ""
        DOC_DocInfo.ISBNValue = ""
        DOC_DocInfo.Language = "JP"
        DOC_DocInfo.Creator = ""
        DOC_DocInfo.Producer = "No.722 MeTiltran"
        DOC_DocInfo.CreationDate = Now.ToString("yyyy-MM-dd")
        ' One page per grid row, stored as text.
        DOC_DocInfo.Page = Me.gridDir.Rows.Count.ToString
    End Sub
#End Region

#Region " 入力フォルダの設定 "

    'フォルダを開くダイアログを出す
    Private Sub btnInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInput.Click, mnuFileInput.Click
        ' Add Start 2018/3/28 ダイアログの修正は 2018/4/25
        If bEditing Then
            ' DefaultButton2 makes "No" the default, so pressing Enter keeps the current
            ' correction data.
            Dim ret As Integer = MsgBox("入力フォルダを変更すると、現在の補正データが消えますがよろしいですか？", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "終了確認")
            If ret = MsgBoxResult.No Then Exit Sub
        End If
        ' Add End 2018/3/28
        'フォルダを開くダイアログクラスのインスタンスを作成
        Dim frmDialog As New FolderBrowserDialog

        ' Reopens the dialog at the last input folder; ShowNewFolderButton is off because the
        ' input must be an existing folder.
        frmDialog.SelectedPath = m_DefaultInput                     'フォルダ選択を元に戻す
        frmDialog.ShowNewFolderButton = False                       'フォルダ新規作成ボタンは禁止

        'ダイアログを表示し、戻り値が「OK」の場合は、
        'InputFolderプロパティにフォルダを表示
        If frmDialog.ShowDialog(Me) = DialogResult.OK Then
            ' Only after SetInputFolder returns True is the folder added to the recent list and,
            ' if the option is on and bStop is clear, converted at once with SetConvExec(-1, -1,
            ' ProgressBar1).
            If SetInputFolder(frmDialog.SelectedPath) Then
                '入力ファイルリストへ追加
                AddInputs(frmDialog.SelectedPath, True)
                If m_Option.読み込み即再配置 And (Not bStop) Then SetConvExec(-1, -1, ProgressBar1)
            End If
        End If

        '後始末
        frmDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Loads a folder in a fixed order: let frmInput confirm it, set the labels and mode, reset the
    ''' view, scan with PreScan, then decide the editing state from the grid selection. bMenu is
    ''' True when the path came from the recent-folders menu.
    ''' </summary>
    Private Function SetInputFolder(ByVal SelectedPath As String, Optional ByVal bMenu As Boolean = False) As Boolean
        ' The current combo choices are stored into the option and setting objects first, because
        ' frmInput receives Me and the combos are refilled from those same values once it is
        ' accepted.
        m_Option.優先タイプ = cmbScanMode.SelectedIndex
        m_Setting.ノンブル種類 = cmbNombreMode.SelectedIndex
        ' Add Start 2018/4/8
        Dim checkDialog = New frmInput
        ' If the dialog is declined, nothing is loaded and bStop is set instead.
        If checkDialog.ShowDlg(Me, SelectedPath, Arc.eArcMode.File) Then

            '入力フォルダをセット
            labInput.Text = SelectedPath
            cmbScanMode.SelectedIndex = m_Option.優先タイプ
            cmbNombreMode.SelectedIndex = m_Setting.ノンブル種類
            m_ArcMode = Arc.eArcMode.File
            m_DefaultInput = SelectedPath
            '出力フォルダの設定（オプションで必要な場合）
            If m_Option.出力フォルダ自動生成 Then
                ' The output goes to a fixed subfolder inside the input folder, and that path is
                ' also added to the output list.
                labOutput.Text = SelectedPath & "\!変換データ"
                m_DefaultOutput = labOutput.Text
                AddOutputs(m_DefaultOutput, True)

            End If

            ' Grid display is switched off, the buttons are disabled and the zoom is set to fit
            ' before PreScan runs, so the new pages are not shown with the previous page's view
            ' state.
            chkGrid.Checked = False
            mnuViewGrid.Checked = chkGrid.Checked
            SetButton(False)
            mnuViewZoom_Click(mnuViewZoomFit, Nothing)

            '[031028-1.1]↓
            'プロパティをセット
            '[031210-1.247]↓
            PreScan(SelectedPath, m_ArcMode, 0)     'ファイル一覧及び設定をスキャン
            '[031210-1.247]↑

            'プロパティの作成
            If Me.gridDir.SelectedRows.Count = 0 Then
                ' PreScan fills gridDir. If no row ends up selected, nothing can be edited, and a
                ' folder opened from the menu is removed from the recent list. Otherwise the
                ' document properties are built and editing mode starts.
                SetEditing(False)
                If bMenu Then EraseMenuFile(SelectedPath)
            Else
                '[031028-1.1]↑
                SetDocInfo()
                SetEditing(True)
            End If
            ' The buttons come back only after the scan, so they cannot be used while gridDir is
            ' being refilled.
            SetButton(True)

            picView.Invalidate()
        Else
            bStop = True
        End If
        Return True
        ' Add End 2018/4/8
    End Function

    '指定されたフォルダを入力メニューから削除する
    Public Sub EraseMenuFile(ByVal Filename As String)
        ' Removes the slot whose Tag equals Filename by shifting every later slot up one place and
        ' renumbering it. For example, deleting slot 1 turns slot 2's "&3 path" into slot 1's "&2
        ' path".
        Dim i As Integer

        For i = 0 To 8
            If objMenuInputs(i).Tag = Filename Then
                If i < 8 Then
                    For j As Integer = i + 1 To 8
                        ' Mid(..., 3) drops the two characters "&N", so only the new accelerator
                        ' number changes and the rest of the text is kept.
                        objMenuInputs(j - 1).Text = "&" & (j).ToString & Mid(objMenuInputs(j).Text, 3)
                        objMenuInputs(j - 1).Tag = objMenuInputs(j).Tag
                        objMenuInputs(j - 1).Enabled = objMenuInputs(j).Enabled '[0408-3.100]追加
                        ' The shift stops at the first empty Tag, because every slot after it is
                        ' already unused. That empty slot is hidden.
                        If objMenuInputs(j - 1).Tag = "" Then
                            objMenuInputs(j - 1).Visible = False
                            ' j = 1 means slot 0 has just received an empty Tag, so no recent
                            ' entries remain and the whole submenu is disabled.
                            If j = 1 Then mnuFileInputs.Enabled = False
                            Exit For
                        End If
                    Next
                End If
                ' After a full shift the last slot is a stale copy, so it is always hidden, and its
                ' Tag is cleared so that a later erase moves no stale name up.
                objMenuInputs(8).Visible = False
                objMenuInputs(8).Tag = ""
                ' Only the first match is removed; Exit For stops the search so later duplicates
                ' stay in the list.
                m_Inputs.RemoveAt(i)
                Exit For
            End If
        Next
    End Sub
#End Region

#Region " 入力ファイルを開く設定 "

    'ファイルを開くダイアログを出す
    Private Sub btnInputArc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputArc.Click, mnuInputArc.Click
        ' Add Start 2018/3/28
        If bEditing Then
            ' As with folders, "No" is the default answer, and answering No keeps the current
            ' layout data.
            Dim ret As Integer = MsgBox("入力ファイルを変更すると、現在の再配置データが消えますがよろしいですか？", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "終了確認")
            If ret = MsgBoxResult.No Then Exit Sub
        End If
        ' Add End 2018/3/28

        'ファイルを開くダイアログクラスのインスタンスを作成
        Dim frmDialog As New OpenFileDialog
        If m_DefaultArc <> "" Then frmDialog.FileName = m_DefaultArc
        ' The first filter entry lists .rar in its pattern even though its caption shows only
        ' three extensions; the text-file entry sits last.
        frmDialog.Filter = "圧縮ファイル(*.lzh;*.zip;*.7z)|*.lzh;*.zip;*.7z;*.rar|LHAファイル(*.lzh)|*.lzh|ZIPファイル(*.zip)|*.zip|7-ZIPファイル(*.7z)|*.7z|RARファイル(*.rar)|*.rar|テキストファイル(*.txt;*.text)|*.txt;*.text"

        'ダイアログを表示し、戻り値が「OK」の場合は、
        'InputFileプロパティにフォルダを表示
        If frmDialog.ShowDialog(Me) = DialogResult.OK Then
            ' A False return leaves the recent-archive list and the automatic conversion
            ' untouched.
            If SetInputArc(frmDialog.FileName) Then
                '入力ファイルリストへ追加
                AddArcFiles(frmDialog.FileName, True)
                If m_Option.読み込み即再配置 And (Not bStop) Then SetConvExec(-1, -1, ProgressBar1)
            End If
        End If

        '後始末
        frmDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Opens an archive in the same order as SetInputFolder, with an extra step: the archive must
    ''' open through Arc.OpenArchive and give a non-zero handle, and that handle is passed on to
    ''' PreScan.
    ''' </summary>
    Private Function SetInputArc(ByVal Filename As String, Optional ByVal bMenu As Boolean = False) As Boolean
        '圧縮ファイル圧縮モード選択
        Dim eMode As Arc.eArcMode = Arc.eArcMode.File
        ' Only .lzh, .zip and .rar select a mode. Any other extension returns False before any
        ' dialog is shown or any state is changed.
        Select Case LCase(System.IO.Path.GetExtension(Filename))
            Case ".lzh"
                eMode = Arc.eArcMode.Lha
            Case ".zip"
                eMode = Arc.eArcMode.Zip
            Case ".rar"
                eMode = Arc.eArcMode.Rar
            Case Else
                Return False
        End Select

        ' As in SetInputFolder, the combos are saved before frmInput and can be changed by it.
        m_Option.優先タイプ = cmbScanMode.SelectedIndex
        m_Setting.ノンブル種類 = cmbNombreMode.SelectedIndex
        'ダイアログで設定を行う
        ' Add 2018/4/9
        Dim checkDialog = New frmInput
        If checkDialog.ShowDlg(Me, Filename, eMode) Then

            '圧縮ファイルのオープン

            Dim iArc As Integer
            Try
                ' The form's window handle is passed to the archive call. An exception here,
                ' reported as a DLL call failure, returns False with no state changed.
                iArc = Arc.OpenArchive(eMode, Me.Handle, Filename, 0)
            Catch ee As Exception
                MsgBox("DLLの呼び出しに失敗しました。" & vbCrLf & ee.Message.ToString, MsgBoxStyle.Exclamation)
                Return False
            End Try
            ' A zero handle means the archive did not open, so the load stops before labels,
            ' defaults or mode are changed.
            If iArc = 0 Then
                MsgBox(System.IO.Path.GetFileName(Filename) & "をオープンできませんでした。", MsgBoxStyle.Exclamation)
                Return False
            End If

            '入力フォルダをセット
            labInput.Text = Filename
            m_DefaultArc = Filename
            '出力フォルダの設定（オプションで必要な場合）
            If m_Option.出力フォルダ自動生成 Then
                ' The output is a sibling folder named after the archive: "D:\a\book.zip" gives
                ' "D:\a\book" followed by the fixed suffix.
                labOutput.Text = System.IO.Path.GetDirectoryName(Filename) & "\" & System.IO.Path.GetFileNameWithoutExtension(Filename) & "!変換データ"
                m_DefaultOutput = labOutput.Text
                AddOutputs(m_DefaultOutput, True)
            End If
            ' The mode is set before SetDocInfo runs, so the title loses its archive extension.
            m_ArcMode = eMode
            chkGrid.Checked = False
            mnuViewGrid.Checked = chkGrid.Checked
            SetButton(False)
            mnuViewZoom_Click(mnuViewZoomFit, Nothing)

            '[031028-1.1]↓
            'プロパティをセット
            PreScan(Filename, eMode, iArc)     'ファイル一覧及び設定をスキャン
            '[031028-1.1]↑

            'プロパティの作成
            If Me.gridDir.SelectedRows.Count = 0 Then
                SetEditing(False)
            Else
                SetDocInfo()
                SetEditing(True)
            End If

            SetButton(True)
            picView.Invalidate()
            Return True
        Else
            ' A declined dialog sets bStop, which stops the caller's automatic conversion.
            bStop = True
        End If
        Return True
    End Function

    '指定されたｱｰｶｲﾌﾞを入力メニューから削除する
    Public Sub EraseMenuArc(ByVal Filename As String)
        Dim i As Integer

        For i = 0 To 8
            ' Same shifting and renumbering as EraseMenuFile, applied to the archive slots and to
            ' m_ArcFiles.
            If objMenuArcFiles(i).Tag = Filename Then
                If i < 8 Then
                    For j As Integer = i + 1 To 8
                        objMenuArcFiles(j - 1).Text = "&" & (j).ToString & Mid(objMenuArcFiles(j).Text, 3)
                        objMenuArcFiles(j - 1).Tag = objMenuArcFiles(j).Tag
                        objMenuArcFiles(j - 1).Enabled = objMenuArcFiles(j).Enabled
                        If objMenuArcFiles(j - 1).Tag = "" Then
                            objMenuArcFiles(j - 1).Visible = False
                            If j = 1 Then mnuFileArcFiles.Enabled = False
                            Exit For
                        End If
                    Next
                End If
                objMenuArcFiles(8).Visible = False
                objMenuArcFiles(8).Tag = ""
                m_ArcFiles.RemoveAt(i)
                Exit For
            End If
        Next
    End Sub
#End Region

#Region " ドラッグドロップ設定 "

    'ドラッグ開始時の判定
    Private Sub _DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles btnInput.DragEnter, labInput.DragEnter, btnOutput.DragEnter, labOutput.DragEnter, gridDir.DragEnter, pnlView.DragEnter, picView.DragEnter
        'ドラッグされているデータがファイル形式かどうか調べる
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ファイル形式ならドロップ可とする
            e.Effect = DragDropEffects.Copy
        Else
            'ファイル形式でなければドロップ不可とする
            e.Effect = DragDropEffects.None
        End If
    End Sub

    '入力フォルダ、パスの設定
    Private Sub _DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles btnInput.DragDrop, labInput.DragDrop, gridDir.DragDrop, pnlView.DragDrop, picView.DragDrop
        'ドロップされたすべてのファイル名を取得する
        Dim FileName As String
        ' Only the first dropped path is used. A folder is loaded as a folder, an existing file
        ' with an archive extension goes to SetInputArc, and any other file loads its parent
        ' folder.
        Dim FileNames As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        FileName = FileNames(0)

        If System.IO.Directory.Exists(FileName) Then
            SetInputFolder(FileName)
        Else
            Dim sExt As String = LCase(System.IO.Path.GetExtension(FileName))
            ' A .7z file passes this check but then gets False from SetInputArc's extension
            ' switch.
            If System.IO.File.Exists(FileName) AndAlso (sExt = ".lzh" Or sExt = ".zip" Or sExt = ".7z" Or sExt = ".rar") Then
                SetInputArc(FileName)
            Else
                'ファイルの場合はファイル名まで抜けるので、削除する
                SetInputFolder(System.IO.Path.GetDirectoryName(FileName))
            End If
        End If
    End Sub

    '出力フォルダの選択
    Private Sub btnOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutput.Click, mnuFileOutput.Click
        ' Chooses the output folder, starting from the last one used, and adds it to the output
        ' list. The preview repaint and button refresh run whether or not the dialog was
        ' cancelled.
        Dim frmDialog As New FolderBrowserDialog
        frmDialog.SelectedPath = m_DefaultOutput
        If frmDialog.ShowDialog(Me) = DialogResult.OK Then
            labOutput.Text = frmDialog.SelectedPath
            m_DefaultOutput = frmDialog.SelectedPath
            AddOutputs(frmDialog.SelectedPath, True)
        End If
        frmDialog.Dispose()
        picView.Invalidate()
        SetButton(True)
    End Sub

    '出力パスの設定
    Private Sub labOutput_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnOutput.DragDrop, labOutput.DragDrop
        'ドロップされたすべてのファイル名を取得する
        Dim FileName As String
        Dim FileNames As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        FileName = FileNames(0)
        ' A path that is not an existing file, such as a folder, is used as it is; a dropped file
        ' gives its directory.
        If Not File.Exists(FileName) Then
            labOutput.Text = FileName
        Else
            labOutput.Text = Path.GetDirectoryName(FileName)
        End If
        SetButton(True)
    End Sub

#End Region

#Region " アプリケーションの終了 "

    '終了
    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        ' Asks only when there are unsaved edits. Otherwise the INI and XML files are written to
        ' the application folder and the process ends.
        If bEditing Then
            Dim ret As Integer = MsgBox("プロジェクトを保存しないで終了してよろしいですか？", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "終了確認")
            If ret = MsgBoxResult.No Then Exit Sub
        End If
        SaveINI(GetAppPath() & "\default.ini")
        ' The End statement that follows stops the program at once, so form closing events do not
        ' run; anything that must be saved has to be written before it.
        CMeTilSetting.SaveXml(m_Setting, GetAppPath() & "\default.xml")
        End
    End Sub
#End Region

#Region " ディレクトリの選択 "
    ''' <summary>
    ''' Handles keys before the focused control sees them. Escape presses Stop whenever it is
    ''' enabled. Every other key is edited here only when bFromKeys is set, the form is idle and a
    ''' grid row is selected.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

        ' This is checked before the bFromKeys and busy guards, so a running job can always be
        ' stopped with Escape.
        If (keyData And Keys.KeyCode) = Keys.Escape Then
            If Me.btnStop.Enabled Then
                btnStop_Click(Nothing, Nothing)
                Return True
            End If
        End If

        If Not bFromKeys Then Return MyBase.ProcessDialogKey(keyData)
        If bLoading Or bBusy Then Return MyBase.ProcessDialogKey(keyData)
        If gridDir.SelectedRows.Count = 0 Then
            Return MyBase.ProcessDialogKey(keyData)
        End If

        '[031028-1.1]
        Dim rRect As Rectangle

        Dim dleft As Integer
        Dim dright As Integer
        Dim dtop As Integer
        Dim dbottom As Integer
        Dim sTemp As String

        ' Arrow keys move the selected CGroup by one pixel. With Shift held they resize it
        ' instead: Left and Right change the width, Up and Down change the height.
        If (keyData And Keys.KeyCode) = Keys.Left Then
            ' Returning False with nothing selected marks the key as not processed, and it is not
            ' passed to the base class.
            If m_SelectObject Is Nothing Then Return False
            sTemp = m_SelectObject.GetType.ToString
            'add lines - v.0.08
            If sTemp = "MeTilTran.CGroup" Then
                ' Rectangle is a structure, so rRect is a copy; the change takes effect only when
                ' it is assigned back to rect further down.
                rRect = m_SelectObject.rect
                If (keyData And Keys.Shift) = Keys.Shift Then
                    rRect.Width = rRect.Width - 1
                Else
                    rRect.X = rRect.X - 1
                End If
                dleft = rRect.Left
                dtop = rRect.Top
                dbottom = rRect.Bottom
                dright = rRect.Right
                ' A move outside the image, or a shrink to no width, is dropped but the key is
                ' still reported as handled. With a width of 1000, a right edge of 999 is the
                ' largest accepted; Shift+Right from there gives 1000, which is rejected.
                If dleft < 0 Then Return True
                If dtop < 0 Then Return True
                If dright >= m_Size.Width Then Return True
                If dbottom >= m_Size.Height Then Return True
                If dright <= dleft Then Return True
                ' Marks the page as edited before the rect is written, so the confirmation prompts
                ' apply from the first keystroke.
                Me.SetEditing(True)
                ' Rebuilding from left, top, right and bottom gives the same rectangle as rRect;
                ' the preview is then rebuilt and painted at once with Refresh.
                m_SelectObject.rect = System.Drawing.Rectangle.FromLTRB(dleft, dtop, dright, dbottom)
                Call SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
                Me.picView.Refresh()
                Return True
            End If

        ElseIf (keyData And Keys.KeyCode) = Keys.Right Then
            ' Same bounds rules as Left. Shift+Right grows the width, and a plain Right moves the
            ' group.
            If m_SelectObject Is Nothing Then Return False
            sTemp = m_SelectObject.GetType.ToString
            'add lines - v.0.08
            If sTemp = "MeTilTran.CGroup" Then
                rRect = m_SelectObject.rect
                If (keyData And Keys.Shift) = Keys.Shift Then
                    rRect.Width = rRect.Width + 1
                Else
                    rRect.X = rRect.X + 1
                End If
                dleft = rRect.Left
                dtop = rRect.Top
                dbottom = rRect.Bottom
                dright = rRect.Right
                If dleft < 0 Then Return True
                If dtop < 0 Then Return True
                If dright >= m_Size.Width Then Return True
                If dbottom >= m_Size.Height Then Return True
                Me.SetEditing(True)
                m_SelectObject.rect = System.Drawing.Rectangle.FromLTRB(dleft, dtop, dright, dbottom)
                Call SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
                Me.picView.Refresh()
                Return True
            End If

        ElseIf (keyData And Keys.KeyCode) = Keys.Up Then  'Keys.Up
            ' Shift+Up reduces the height, down to 1, and a plain Up raises the group; the top
            ' must stay at 0 or more.
            If m_SelectObject Is Nothing Then Return False
            sTemp = m_SelectObject.GetType.ToString
            'add lines - v.0.08
            If sTemp = "MeTilTran.CGroup" Then
                rRect = m_SelectObject.rect
                If (keyData And Keys.Shift) = Keys.Shift Then
                    rRect.Height = rRect.Height - 1
                Else
                    rRect.Y = rRect.Y - 1
                End If
                dleft = rRect.Left
                dtop = rRect.Top
                dbottom = rRect.Bottom
                dright = rRect.Right
                If dleft < 0 Then Return True
                If dtop < 0 Then Return True
                If dright >= m_Size.Width Then Return True
                If dbottom >= m_Size.Height Then Return True
                If dbottom <= dtop Then Return True
                Me.SetEditing(True)
                m_SelectObject.rect = System.Drawing.Rectangle.FromLTRB(dleft, dtop, dright, dbottom)
                Call SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
                Me.picView.Refresh()
                Return True
            End If

        ElseIf (keyData And Keys.KeyCode) = Keys.Down Then
            ' Shift+Down increases the height and a plain Down lowers the group; the bottom must
            ' stay below m_Size.Height.
            If m_SelectObject Is Nothing Then Return False
            sTemp = m_SelectObject.GetType.ToString
            'add lines - v.0.08
            If sTemp = "MeTilTran.CGroup" Then
                rRect = m_SelectObject.rect
                If (keyData And Keys.Shift) = Keys.Shift Then
                    rRect.Height = rRect.Height + 1
                Else
                    rRect.Y = rRect.Y + 1
                End If
                dleft = rRect.Left
                dtop = rRect.Top
                dbottom = rRect.Bottom
                dright = rRect.Right
                If dleft < 0 Then Return True
                If dtop < 0 Then Return True
                If dright >= m_Size.Width Then Return True
                If dbottom >= m_Size.Height Then Return True
                Me.SetEditing(True)
                m_SelectObject.rect = System.Drawing.Rectangle.FromLTRB(dleft, dtop, dright, dbottom)
                Call SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
                Me.picView.Refresh()
                Return True
            End If

        ElseIf (keyData And Keys.KeyCode) = Keys.Delete Then
            ' Delete goes through the matching button's handler, and only while that button is
            ' enabled. Otherwise the key falls through to the base class.
            If m_SelectObject Is Nothing Then Return False
            sTemp = m_SelectObject.GetType.ToString
            If sTemp = "MeTilTran.CGroup" Then
                If btnGroupDelete.Enabled() Then
                    btnGroupDelete_Click(Nothing, Nothing)
                    Return True
                End If
            ElseIf sTemp = "MeTilTran.CCompTate" Then
                If btnLineDelete.Enabled() Then
                    btnLineDelete_Click(Nothing, Nothing)
                    Return True
                End If
            End If
        ElseIf (keyData And Keys.KeyCode) = Keys.Back Then
            ' Backspace and Space page backwards and forwards; they are always reported as
            ' handled, even on the first or last row.
            btnPrev_Click(Nothing, Nothing)
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.Space Then
            btnNext_Click(Nothing, Nothing)
            Return True
        End If

        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' One handler for the B/W, grid and group-number toggles: it rebuilds the preview, moves focus
    ''' to the view panel, and mirrors the check boxes onto the menu items.
    ''' </summary>
    Private Sub _CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBW.CheckedChanged, chkGrid.CheckedChanged, mnuViewGroupNo.CheckedChanged
        If bLoading Or bBusy Then Exit Sub
        Call SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
        picView.Invalidate()

        pnlView.Focus()
        ' bBusy is raised while the menu checks are copied, so any handler fired by those
        ' assignments returns at its guard.
        bBusy = True : mnuViewGrid.Checked = chkGrid.Checked
        mnuViewBW.Checked = chkBW.Checked
        bBusy = False

    End Sub

    ''' <summary>
    ''' The menu only flips the check box; the rebuild then runs in _CheckedChanged.
    ''' </summary>
    Private Sub mnuViewGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewGrid.Click
        If bLoading Or bBusy Then Exit Sub
        chkGrid.Checked = Not chkGrid.Checked
    End Sub

    Private Sub mnuViewBW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewBW.Click
        If bLoading Or bBusy Then Exit Sub
        chkBW.Checked = Not chkBW.Checked
    End Sub

    ''' <summary>
    ''' Toggling Checked raises CheckedChanged, which _CheckedChanged handles to rebuild the
    ''' preview.
    ''' </summary>
    Private Sub mnuViewGroupNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewGroupNo.Click
        If bLoading Or bBusy Then Exit Sub
        mnuViewGroupNo.Checked = Not mnuViewGroupNo.Checked
    End Sub

    ''' <summary>
    ''' Moves to the previous grid row by setting CurrentCell to its column 1. On the first row
    ''' nothing changes, and any exception from the move is ignored.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditPrev.Click, btnPrev.Click
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        Dim rRow As DataGridViewRow
        Dim iPage As Integer

        rRow = gridDir.SelectedRows(0)
        iPage = rRow.Index

        Try
            If iPage > 0 Then
                gridDir.CurrentCell = gridDir.Rows(iPage - 1).Cells(CELL_FILE)
            End If
        Catch ee As Exception
        End Try

        pnlView.Focus()
        picView.Invalidate()
    End Sub

    ''' <summary>
    ''' Moves to the next row the same way and stops at the last row.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditNext.Click, btnNext.Click
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        Dim rRow As DataGridViewRow
        Dim iPage As Integer
        rRow = gridDir.SelectedRows(0)
        iPage = rRow.Index
        Try
            If iPage < gridDir.Rows.Count - 1 Then
                gridDir.CurrentCell = gridDir.Rows(iPage + 1).Cells(CELL_FILE)
            End If
        Catch ee As Exception
        End Try
        pnlView.Focus()
        picView.Invalidate()
    End Sub

    ''' <summary>
    ''' Shows the page of the row that becomes selected, whether by a click, btnPrev/btnNext or a
    ''' dialog moving CurrentCell. Code that fills or rebinds the grid raises bLoading or bBusy and
    ''' shows the page itself. Mono raises the event again for the row already shown (a click on
    ''' it, Tab in the grid); showing it again would drop the selected group.
    ''' </summary>
    Private Sub gridDir_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridDir.SelectionChanged
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
        If m_GroupList Is m_AnalyzeList(CInt(gridDir.SelectedRows(0).Cells(CELL_GROUP_CODE).Value)) Then Exit Sub
        SetSelectedRowChange(True, False, 0, 127, 255, True)
        picView.Invalidate()
    End Sub

    ''' <summary>
    ''' A sort by a column header rebuilds the bound rows and loses their colours: colour them
    ''' again and show the selected page.
    ''' </summary>
    Private Sub gridDir_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridDir.Sorted
        If bLoading Or bBusy Then Exit Sub
        SetCellColor(False)
        SetSelectedRowChange(True, False, 0, 127, 255, True)
        picView.Invalidate()
    End Sub

#End Region

#Region " マウスオーバーエフェクト "
    ''' <summary>
    ''' Hovering over the picture moves focus to pnlView, and leaving it gives focus back to gridDir
    ''' and clears the status text.
    ''' </summary>
    Private Sub PicView_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles picView.MouseHover
        bHover = True

        'add lines - v.0.09
        pnlView.Focus()
    End Sub

    Private Sub PicView_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picView.MouseLeave
        bHover = False

        'add lines - v.0.09
        gridDir.Focus()
        ToolStripStatusLabel1.Text = ""
    End Sub

#End Region

#Region "変換用データグリッド"
    ''' <summary>
    ''' Builds the unbound table behind the page grid, with fourteen columns that are all typed as
    ''' String, so sizes, angles and page numbers are held as text.
    ''' </summary>
    Public Function CreateGridTable() As DataTable
        Dim dMain As DataTable
        dMain = New DataTable("InputData")

        ' The column order decides cell indexes: index 1 is the file column that btnPrev and
        ' btnNext select.
        dMain.Columns.Add("No", Type.GetType("System.String"))
        dMain.Columns.Add("ファイル", Type.GetType("System.String"))
        dMain.Columns.Add("種別", Type.GetType("System.String"))
        dMain.Columns.Add("段", Type.GetType("System.String"))
        dMain.Columns.Add("ﾉﾝﾌﾞﾙ", Type.GetType("System.String"))
        dMain.Columns.Add("しおり", Type.GetType("System.String"))
        dMain.Columns.Add("幅", Type.GetType("System.String"))
        dMain.Columns.Add("高さ", Type.GetType("System.String"))
        dMain.Columns.Add("補正角", Type.GetType("System.String"))
        dMain.Columns.Add("基準文字幅", Type.GetType("System.String"))
        dMain.Columns.Add("ノンブル領域", Type.GetType("System.String"))
        dMain.Columns.Add("パス", Type.GetType("System.String"))
        dMain.Columns.Add("サイズ", Type.GetType("System.String"))
        '[031125-1.229]↓
        dMain.Columns.Add("レベル調整", Type.GetType("System.String"))
        '[031125-1.229]↑

        CreateGridTable = dMain
    End Function

    ''' <summary>
    ''' Shows a CreateGridTable table in gridDir, one whole row selected at a time (the code reads
    ''' SelectedRows(0)), with the columns in table order 0..CELL_MAX.
    ''' </summary>
    Public Sub BindGridTable(ByVal table As DataTable)
        With gridDir
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .DataSource = table
        End With
    End Sub

    ''' <summary>
    ''' Colours every row (bSelected False) or only the selected one (True) by SetCellColor(row).
    ''' </summary>
    Public Sub SetCellColor(ByVal bSelected As Boolean)
        If bSelected Then
            If gridDir.SelectedRows.Count > 0 Then SetCellColor(gridDir.SelectedRows(0))
        Else
            For Each row As DataGridViewRow In gridDir.Rows
                SetCellColor(row)
            Next
        End If
    End Sub

    ''' <summary>
    ''' With the option 奇数偶数ページ明示 the file name is blue for an even page and red for an odd
    ''' one, by the number in the name ("p012.jpg" is 12); black when the name holds no number or
    ''' the option is off.
    ''' </summary>
    Public Sub SetCellColor(ByVal row As DataGridViewRow)
        Dim nPage As Long = -1
        If m_Option.奇数偶数ページ明示 Then nPage = CMeTilAnalyze.GetFileNumber(row.Cells(CELL_FILE).Value)
        If nPage = -1 Then
            row.Cells(CELL_FILE).Style.ForeColor = Color.Black
        ElseIf nPage Mod 2 = 0 Then
            row.Cells(CELL_FILE).Style.ForeColor = Color.Blue
        Else
            row.Cells(CELL_FILE).Style.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' ファイル一覧及び設定をスキャン: lists the image files (PicExtList) of the folder, or of the
    ''' archive already opened as hArc, in name order; analyses each page; and fills the grid with
    ''' one row per page (type, columns, size, angle, character size, nombre, level), keeping each
    ''' page's groups in m_AnalyzeList under the row's No. A file that does not decode is skipped.
    ''' The first row is then selected and shown. The stop button ends the scan early.
    ''' </summary>
    Private Sub PreScan(ByVal SelectedPath As String, ByVal ArcMode As Arc.eArcMode, ByVal hArc As Integer)
        Dim Files As New List(Of String())      '{パス, ファイル, サイズ}
        If ArcMode = Arc.eArcMode.File Then
            For Each Name As String In Directory.GetFiles(SelectedPath)
                Files.Add(New String() {SelectedPath, Path.GetFileName(Name), New FileInfo(Name).Length.ToString})
            Next
        Else
            For Each ArcFile As Arc.sArcFile In Arc.GetFileList(hArc)
                Files.Add(New String() {ArcFile.Path, ArcFile.Filename, ArcFile.Size.ToString})
            Next
        End If
        Files.RemoveAll(Function(f As String()) Array.IndexOf(PicExtList, LCase(Mid(Path.GetExtension(f(1)), 2))) < 0)
        Files.Sort(Function(a As String(), b As String()) String.Compare(a(0) & "\" & a(1), b(0) & "\" & b(1), StringComparison.OrdinalIgnoreCase))

        Dim data As DataTable = CreateGridTable()
        bLoading = True
        bStop = False
        btnStop.Enabled = True
        m_Filename = ""
        m_SelectObject = Nothing
        m_AnalyzeList = New ArrayList
        labMessage.Text = "プレスキャン中"
        labMessage.Visible = True
        labMessage.BackColor = Color.FromArgb(0, 0, 0, 0)
        labMessage.Dock = DockStyle.Fill
        ProgressBar1.Maximum = Files.Count
        ProgressBar1.Value = 0
        For Each item As String() In Files
            Dim nAna As New CMeTilAnalyze(m_Setting, m_Option)
            nAna.Level = New CLevel(0, &H7F, &HFF)
            Dim strm As Stream = OpenImageStream(SelectedPath, item(0), item(1), CLng(item(2)), ArcMode)
            If strm IsNot Nothing AndAlso nAna.Analyze(strm) <> 0 Then
                Dim sType As String = IIf(nAna.IsText() Or Not nAna.IsPicture(), IIf(nAna.isYokogaki, "横書", "縦書"), "挿絵")
                ' The nombre rectangle is kept at the page's original size, as btnRescan_Page_Click keeps it.
                Dim fitWidth As Double = nAna.OrignalWidth / nAna.Width
                Dim rorg As Rectangle = nAna.GetNombreRect(nAna.GroupList)
                Dim rect As New Rectangle(CInt(rorg.X * fitWidth), CInt(rorg.Y * fitWidth), CInt(rorg.Width * fitWidth), CInt(rorg.Height * fitWidth))
                Dim nColumn As Integer = CMeTilAnalyze.GetColumnCount(nAna.GroupList)
                ' The angle is the one ImageRole(Angle) turns the loaded page by to give the page
                ' the analysis straightened.
                Dim dAngle As Double = IIf(nAna.RoleReturn = CMeTilAnalyze.eRoleReturn.Role, -nAna.Angle, 0)
                data.Rows.Add(New Object() {m_AnalyzeList.Count.ToString, item(1), sType, _
                    IIf(nColumn = 0, "", nColumn.ToString), IIf(rect.Width = 0, "", "あり"), "", _
                    nAna.OrignalWidth.ToString, nAna.OrignalHeight.ToString, dAngle.ToString("0.00"), _
                    IIf(nAna.EstSize.Width = 0, "-", Size2Text(nAna.EstSize)), IIf(rect.Width = 0, "-", Rectangle2Text(rect)), _
                    item(0), item(2), Level2Text(nAna.Level)})
                m_AnalyzeList.Add(nAna.GroupList)
                If m_Option.処理プレビュー Then
                    m_Size = New Size(nAna.Width, nAna.Height)
                    SetPreview(nAna.Image, Nothing, Nothing, Nothing, m_Option.プレビュー補間法)
                    picView.Refresh()
                End If
            End If
            ProgressBar1.Value += 1
            Application.DoEvents()
            If bStop Then Exit For
        Next

        gridDir.DataSource = Nothing
        BindGridTable(data)
        SetCellColor(False)
        If gridDir.Rows.Count > 0 Then
            gridDir.CurrentCell = gridDir.Rows(0).Cells(CELL_FILE)
        Else
            ' No page: the previous source's page leaves the view.
            m_SrcImage = Nothing
            picView.BackgroundImage = Nothing
        End If
        ProgressBar1.Value = 0
        btnStop.Enabled = False
        labMessage.Visible = False
        bLoading = False
        SetSelectedRowChange(True, False, 0, 127, 255, True)
    End Sub

    ''' <summary>
    ''' Shows the selected row's page: loads its image (bReload) at the row's angle and level, or at
    ''' Black/Gray/White when bUseLevel, into m_SrcImage, m_RoleImage, m_BWImage, m_NovelAnalyze and
    ''' m_Size; takes the row's groups into m_GroupList (bGroup); sets the page controls from the row
    ''' and draws the preview. bReload False keeps the image and the selected object; bGroup False
    ''' leaves the groups to the caller, which analyses the page again. With no row selected (after
    ''' a conversion) the current row, or the first, is selected again.
    ''' </summary>
    Public Sub SetSelectedRowChange(ByVal bReload As Boolean, ByVal bUseLevel As Boolean, ByVal Black As Integer, ByVal Gray As Integer, ByVal White As Integer, ByVal bGroup As Boolean)
        If gridDir.Rows.Count = 0 Then Exit Sub
        Dim bOldBusy As Boolean = bBusy
        bBusy = True
        If gridDir.SelectedRows.Count = 0 Then
            gridDir.Rows(IIf(gridDir.CurrentCell Is Nothing, 0, gridDir.CurrentCell.RowIndex)).Selected = True
        End If
        Dim row As DataGridViewRow = gridDir.SelectedRows(0)
        If bUseLevel Then
            m_Level = New CLevel(Black, Gray, White)
        Else
            m_Level = Text2Level(row.Cells(CELL_LEVEL).Value)
        End If
        If bReload Then
            m_SelectObject = Nothing
            m_SelectMode = eSelectMode.None
            ViewSelectObject(Nothing)
            If LoadImage(labInput.Text, row.Cells(CELL_PATH).Value, row.Cells(CELL_FILE).Value, row.Cells(CELL_SIZE).Value, m_ArcMode, m_Option.プレビュー補間法) Then
                ImageRole(Val(row.Cells(CELL_ANGLE).Value), 0, 0, 100, m_Option.プレビュー補間法)
            End If
        End If
        If bGroup And m_NovelAnalyze IsNot Nothing Then
            m_GroupList = m_AnalyzeList(CInt(row.Cells(CELL_GROUP_CODE).Value))
            m_NovelAnalyze.EstSize = Text2Size(row.Cells(CELL_MOJI).Value)
            m_NovelAnalyze.isYokogaki = (row.Cells(CELL_TYPE).Value = "横書")
        End If
        radPageType_Tate.Checked = (row.Cells(CELL_TYPE).Value = "縦書")
        radPageType_Yoko.Checked = (row.Cells(CELL_TYPE).Value = "横書")
        radPageType_Pic.Checked = (row.Cells(CELL_TYPE).Value = "挿絵")
        SetNumericValue(numPageAngle, Val(row.Cells(CELL_ANGLE).Value))
        SetNumericValue(numLevelMin, m_Level.Black)
        SetNumericValue(numLevelHalf, m_Level.Gray)
        SetNumericValue(numLevelMax, m_Level.White)
        txtPageMemo.Text = row.Cells(CELL_MEMO).Value
        bBusy = bOldBusy
        If bGroup Then SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
    End Sub

    ''' <summary>
    ''' Opens a page's image data: Path\Filename for a folder, or the entry Path\Filename of the
    ''' archive BaseFilename (FileLen bytes) through Arc. Nothing when it cannot be read.
    ''' </summary>
    Private Function OpenImageStream(ByVal BaseFilename As String, ByVal FilePath As String, ByVal Filename As String, ByVal FileLen As Long, ByVal ArcMode As Arc.eArcMode) As Stream
        If ArcMode = Arc.eArcMode.File Then
            Try
                Return New FileStream(FilePath & "\" & Filename, FileMode.Open, FileAccess.Read)
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        Dim buff() As Byte = Arc.GetArchiveMem(ArcMode, 0, BaseFilename, FilePath, Filename, FileLen, m_Setting._圧縮_unzip32ダメ文字対策)
        If buff Is Nothing Then Return Nothing
        Return New MemoryStream(buff)
    End Function

    ''' <summary>
    ''' Loads a page into m_SrcImage as a 24-bit image at the analyser's working size (made smaller
    ''' as the 内部リサイズ settings say, drawn with r補間法), without level or angle; the page's
    ''' original size goes to m_NovelAnalyze. False, with m_SrcImage Nothing, when it cannot be read.
    ''' </summary>
    Private Function LoadImage(ByVal BaseFilename As String, ByVal FilePath As String, ByVal Filename As String, ByVal FileLen As Long, ByVal ArcMode As Arc.eArcMode, ByVal r補間法 As CMeTilSetting.e補間法) As Boolean
        If m_SrcImage IsNot Nothing Then m_SrcImage.Dispose()
        m_SrcImage = Nothing
        Dim strm As Stream = OpenImageStream(BaseFilename, FilePath, Filename, FileLen, ArcMode)
        If strm Is Nothing Then Return False
        Dim img As Bitmap
        Try
            img = Bitmap.FromStream(strm)
        Catch ex As Exception
            strm.Close()
            Return False
        End Try
        If m_NovelAnalyze Is Nothing Then m_NovelAnalyze = New CMeTilAnalyze(m_Setting, m_Option)
        ' The settings may have been replaced since (設定 ▸ 読込): the page is worked with the current ones.
        m_NovelAnalyze.Setting = m_Setting
        m_NovelAnalyze.MeTilOption = m_Option
        m_NovelAnalyze.OrignalWidth = img.Width
        m_NovelAnalyze.OrignalHeight = img.Height
        Dim sz As New Size(img.Width, img.Height)
        If m_Setting.内部リサイズ処理 And img.Height >= m_Setting.内部リサイズ有効高さ Then
            sz = New Size(CInt(img.Width * (m_Setting.内部リサイズ高さ / img.Height)), m_Setting.内部リサイズ高さ)
        End If
        m_SrcImage = New Bitmap(sz.Width, sz.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(m_SrcImage)
        g.InterpolationMode = CMeTilSetting.GetInterpolationMode(r補間法)
        g.DrawImage(img, New Rectangle(0, 0, sz.Width, sz.Height), New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
        g.Dispose()
        img.Dispose()
        strm.Close()
        Return True
    End Function

    ''' <summary>
    ''' Builds the working page from m_SrcImage: m_Level applied, turned by Angle (as
    ''' CMeTilAnalyze.ImageRole turns it) into m_RoleImage, binarised into m_BWImage, and loaded into
    ''' m_NovelAnalyze, whose size becomes m_Size. Each call starts again from m_SrcImage, so angles
    ''' do not add up. OffsetX, OffsetY and Zoom are the page's shift and scale; the callers keep the
    ''' page as it is (0, 0, 100).
    ''' </summary>
    Private Sub ImageRole(ByVal Angle As Double, ByVal OffsetX As Integer, ByVal OffsetY As Integer, ByVal Zoom As Integer, ByVal r補間法 As CMeTilSetting.e補間法)
        If m_SrcImage Is Nothing Then Exit Sub
        With m_NovelAnalyze
            Dim szOrg As New Size(.OrignalWidth, .OrignalHeight)
            .Load(m_SrcImage)
            If .SetLevel(CInt(m_Setting.モノクロ評価CH), m_Level.Black, m_Level.Gray, m_Level.White) Then .FromBitImage()
            If m_RoleImage IsNot Nothing Then m_RoleImage.Dispose()
            m_RoleImage = .ImageRole(Angle, r補間法)
            .Load(m_RoleImage)
            .OrignalWidth = szOrg.Width
            .OrignalHeight = szOrg.Height
            If m_BWImage IsNot Nothing Then m_BWImage.Dispose()
            m_BWImage = .GetBWImage()
            m_Size = New Size(.Width, .Height)
        End With
    End Sub
#End Region

End Class
