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
        DOC_DocInfo.BookID = "FBLP" & Now.ToString("yyMMddhhmmss")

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
                ' After a full shift the last slot is a stale copy, so it is always hidden.
                objMenuInputs(8).Visible = False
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
        Dim drightbtn As Integer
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
                drightbtn = rRect.Right
                ' A move outside the image is dropped but the key is still reported as handled.
                ' With a width of 1000, a right edge of 999 is the largest accepted; Shift+Right
                ' from there gives 1000, which is rejected.
                If dleft < 0 Then Return True
                If dtop < 0 Then Return True
                If drightbtn >= m_Size.Width Then Return True
                If dbottom >= m_Size.Height Then Return True
                ' Marks the page as edited before the rect is written, so the confirmation prompts
                ' apply from the first keystroke.
                Me.SetEditing(True)
                ' Rebuilding from left, top, right and bottom gives the same rectangle as rRect;
                ' the preview is then rebuilt and painted at once with Refresh.
                m_SelectObject.rect = System.Drawing.Rectangle.FromLTRB(dleft, dtop, drightbtn, dbottom)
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
                drightbtn = rRect.Right
                If dleft < 0 Then Return True
                If dtop < 0 Then Return True
                If drightbtn >= m_Size.Width Then Return True
                If dbottom >= m_Size.Height Then Return True
                Me.SetEditing(True)
                m_SelectObject.rect = System.Drawing.Rectangle.FromLTRB(dleft, dtop, drightbtn, dbottom)
                Call SetPreview(m_SrcImage, m_RoleImage, m_BWImage, m_GroupList, m_Option.プレビュー補間法)
                Me.picView.Refresh()
                Return True
            End If

        ElseIf (keyData And Keys.KeyCode) = Keys.Up Then  'Keys.Up
            ' Shift+Up reduces the height and a plain Up raises the group; the top must stay at 0
            ' or more.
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
                drightbtn = rRect.Right
                If dleft < 0 Then Return True
                If dtop < 0 Then Return True
                If drightbtn >= m_Size.Width Then Return True
                If dbottom >= m_Size.Height Then Return True
                Me.SetEditing(True)
                m_SelectObject.rect = System.Drawing.Rectangle.FromLTRB(dleft, dtop, drightbtn, dbottom)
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
                drightbtn = rRect.Right
                If dleft < 0 Then Return True
                If dtop < 0 Then Return True
                If drightbtn >= m_Size.Width Then Return True
                If dbottom >= m_Size.Height Then Return True
                Me.SetEditing(True)
                m_SelectObject.rect = System.Drawing.Rectangle.FromLTRB(dleft, dtop, drightbtn, dbottom)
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
                gridDir.CurrentCell = gridDir.Rows(iPage - 1).Cells(1)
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
                gridDir.CurrentCell = gridDir.Rows(iPage + 1).Cells(1)
            End If
        Catch ee As Exception
        End Try
        pnlView.Focus()
        picView.Invalidate()
    End Sub

    ''' <summary>
    ''' Shows the page of the row that becomes selected, whether by a click, btnPrev/btnNext or a
    ''' dialog moving CurrentCell. Code that fills or rebinds the grid raises bLoading or bBusy and
    ''' shows the page itself.
    ''' </summary>
    Private Sub gridDir_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridDir.SelectionChanged
        If bLoading Or bBusy Then Exit Sub
        If gridDir.SelectedRows.Count = 0 Then Exit Sub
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
#End Region

End Class
