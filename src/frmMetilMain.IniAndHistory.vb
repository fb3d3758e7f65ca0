Imports System.Text
Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form

#Region "インスタンス変数"

#End Region

#Region "ファイル入出力関連"
    ''' <summary>
    ''' Reads the settings file as lines of KEY=value. History entries and options go straight into
    ''' the history lists and m_Option as each line is read. Window geometry, colours and the list
    ''' font are collected in locals and applied only after the whole file has been read. Any
    ''' exception, including a missing file or a value that CBool/CInt/CDbl cannot convert, ends the
    ''' read and returns False; whatever was stored before that point stays in place.
    ''' </summary>
    Private Function LoadINI(ByVal Filename As String) As Boolean
        Dim SR As System.IO.StreamReader
        Dim Line As String
        Dim sep() As String

        ' The input, output and project histories start empty, so the file's entries make up the
        ' whole list. m_ArcFiles is not reset here; AddArcFiles creates it when it is Nothing.
        m_Inputs = New ArrayList
        m_Outputs = New ArrayList
        m_Relocations = New ArrayList

        Dim bMaximized As Boolean = False       '設定された値
        ' Geometry defaults to the form's current values, so a missing TOP/LEFT/WIDTH/HEIGHT key
        ' leaves that value unchanged.
        Dim lTop As Integer = Me.Top
        Dim lLeft As Integer = Me.Left
        Dim lWidth As Integer = Me.Width
        Dim lHeight As Integer = Me.Height

        ' -1 marks a value the file did not supply. The colour blocks below test for this marker
        ' before building a colour.
        Dim lSplitterDistance As Integer = -1
        Dim lBackColor_R As Integer = -1
        Dim lBackColor_G As Integer = -1
        Dim lBackColor_B As Integer = -1
        Dim lBackColor_A As Integer = -1
        Dim lGrid_R As Integer = -1
        Dim lGrid_G As Integer = -1
        Dim lGrid_B As Integer = -1
        Dim lGrid_A As Integer = -1
        Dim lCenter_R As Integer = -1
        Dim lCenter_G As Integer = -1
        Dim lCenter_B As Integer = -1
        Dim lCenter_A As Integer = -1

        ' Font used when LISTFONT_NAME or LISTFONT_SIZE is absent; the size is kept as a Double
        ' and narrowed with CSng when the Font is built.
        Dim strFontName As String = "MS UI Gothic"
        Dim iFontSize As Double = 9

        ' Text is decoded as Shift-JIS, so non-ASCII paths in the history read back correctly only
        ' if the file was stored in that encoding.
        Dim SJISEncoder As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")
        Try
            SR = My.Computer.FileSystem.OpenTextFileReader(Filename, SJISEncoder)

            Do While SR.EndOfStream = False
                Line = SR.ReadLine
                ' Lines without "=" are skipped, so blank lines and free text do not stop the
                ' read.
                If InStr(Line, "=") > 0 Then
                    sep = Split(Line, "=")
                    ' Key matching ignores case through UCase; values are used as read, without
                    ' trimming.
                    Select Case UCase(sep(0))
                        Case "MAXIMIZED"
                            bMaximized = CBool(sep(1))
                        Case "TOP"
                            lTop = CInt(sep(1))
                        Case "LEFT"
                            lLeft = CInt(sep(1))
                        Case "WIDTH"
                            lWidth = CInt(sep(1))
                        Case "HEIGHT"
                            lHeight = CInt(sep(1))
                        Case "SPLITTERDISTANCE"
                            lSplitterDistance = CInt(sep(1))
                        ' All nine numbered keys are handled alike and appended without promotion,
                        ' so history order follows line order in the file, not the digit: INPUT2
                        ' written before INPUT1 ends up first.
                        Case "INPUT1", "INPUT2", "INPUT3", "INPUT4", "INPUT5", "INPUT6", "INPUT7", "INPUT8", "INPUT9"
                            AddInputs(sep(1), False)
                        Case "ARCFILE1", "ARCFILE2", "ARCFILE3", "ARCFILE4", "ARCFILE5", "ARCFILE6", "ARCFILE7", "ARCFILE8", "ARCFILE9"
                            AddArcFiles(sep(1), False)
                        Case "OUTPUT1", "OUTPUT2", "OUTPUT3", "OUTPUT4", "OUTPUT5", "OUTPUT6", "OUTPUT7", "OUTPUT8", "OUTPUT9"
                            AddOutputs(sep(1), False)
                        Case "RELOCATION1", "RELOCATION2", "RELOCATION3", "RELOCATION4", "RELOCATION5", "RELOCATION6", "RELOCATION7", "RELOCATION8", "RELOCATION9"
                            AddRelocations(sep(1), False)
                        Case "BACKCOLOR_R"
                            lBackColor_R = CInt(sep(1))
                        Case "BACKCOLOR_G"
                            lBackColor_G = CInt(sep(1))
                        Case "BACKCOLOR_B"
                            lBackColor_B = CInt(sep(1))
                        Case "BACKCOLOR_A"
                            lBackColor_A = CInt(sep(1))
                        Case "GRID_R"
                            lGrid_R = CInt(sep(1))
                        Case "GRID_G"
                            lGrid_G = CInt(sep(1))
                        Case "GRID_B"
                            lGrid_B = CInt(sep(1))
                        Case "GRID_A"
                            lGrid_A = CInt(sep(1))
                        Case "CENTER_R"
                            lCenter_R = CInt(sep(1))
                        Case "CENTER_G"
                            lCenter_G = CInt(sep(1))
                        Case "CENTER_B"
                            lCenter_B = CInt(sep(1))
                        Case "CENTER_A"
                            lCenter_A = CInt(sep(1))
                        Case "LISTFONT_NAME"
                            strFontName = sep(1)
                        Case "LISTFONT_SIZE"
                            iFontSize = CDbl(sep(1))
                        Case "LIST_MOD"
                            ' Boolean options go through CBool, so the value must be text such as
                            ' True/False or a number; anything else throws and LoadINI returns
                            ' False.
                            m_Option._奇数偶数ページ明示 = CBool(sep(1))
                        Case "SCAN_MODE"
                            m_Option._優先タイプ = CInt(sep(1))
                        Case "DIRECT_RELOCATION"
                            m_Option._読み込み即再配置 = CBool(sep(1))
                        ' The key spellings DEFALUT_INPUT, DEFALUT_OUTPUT and DEFALUT_ARC must
                        ' match the file exactly; a differently spelled key falls through the
                        ' Select and is ignored.
                        Case "DEFALUT_INPUT"
                            m_DefaultInput = sep(1)
                        Case "DEFALUT_OUTPUT"
                            m_DefaultOutput = sep(1)
                        Case "DEFALUT_ARC"
                            m_DefaultArc = sep(1)
                        Case "PREVIEW_MODEL"
                            m_Option._プレビュー補間法 = CInt(sep(1))
                        Case "PREVIEW_VIEW"
                            m_Option._処理プレビュー = CBool(sep(1))
                        Case "MKDIR"
                            m_Option._出力フォルダ自動生成 = CBool(sep(1))
                    End Select
                End If
            Loop
            ' The reader is closed before any setting touches the form.
            SR.Close()
            SR.Dispose()
            SR = Nothing
            ' A colour is rebuilt if any one of its four components was read, and FromArgb then
            ' uses all four. FromArgb accepts only 0–255, so a component left at -1 throws and
            ' LoadINI returns False.
            If lBackColor_R <> -1 Or lBackColor_G <> -1 Or lBackColor_B <> -1 Or lBackColor_A <> -1 Then
                m_Option._背景色 = System.Drawing.Color.FromArgb(lBackColor_A, lBackColor_R, lBackColor_G, lBackColor_B)
            End If
            If lGrid_R <> -1 Or lGrid_G <> -1 Or lGrid_B <> -1 Or lGrid_A <> -1 Then
                m_Option._グリッド色 = System.Drawing.Color.FromArgb(lGrid_A, lGrid_R, lGrid_G, lGrid_B)
            End If
            If lCenter_R <> -1 Or lCenter_G <> -1 Or lCenter_B <> -1 Or lCenter_A <> -1 Then
                m_Option._中心色 = System.Drawing.Color.FromArgb(lCenter_A, lCenter_R, lCenter_G, lCenter_B)
            End If
            ' The list font is always replaced, using the defaults above when the file named no
            ' font.
            m_Option._リスト表示フォント = New Font(strFontName, CSng(iFontSize))

            ' Saved position and size are applied only in Normal state; a maximized window keeps
            ' its current bounds for restoring.
            If bMaximized Then
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.WindowState = FormWindowState.Normal
                Me.Location = New Point(lLeft, lTop)
                Me.Size = New Size(lWidth, lHeight)
            End If
            ' The splitter keeps its place when the file had no SPLITTERDISTANCE line.
            If lSplitterDistance <> -1 Then SplitContainer1.SplitterDistance = lSplitterDistance

            Return True
        Catch ex As Exception
            If SR IsNot Nothing Then SR.Close()
            Return False
        End Try

    End Function

#End Region

#Region "履歴メニュー関連"
    ''' <summary>
    ''' One handler serves all nine input-folder history items; each item's Tag holds the folder
    ''' path. If an edit is in progress, the user must confirm, and No is the default button. A
    ''' folder that is missing or cannot be checked is dropped from the history. A folder that loads
    ''' is moved to the top of the history.
    ''' </summary>
    Private Sub mnuFileInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileInput1.Click, mnuFileInput2.Click, mnuFileInput3.Click, mnuFileInput4.Click, mnuFileInput5.Click, mnuFileInput6.Click, mnuFileInput7.Click, mnuFileInput8.Click, mnuFileInput9.Click
        If bEditing Then
            If MsgBox("入力フォルダを変更すると、現在の再配置データが消えますがよろしいですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "終了確認") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Try
            ' sender is an Object, so Tag is read by late binding.
            If Not System.IO.Directory.Exists(sender.tag) Then
                MsgBox("""" & sender.tag & """ が見つかりませんでした。", MsgBoxStyle.Exclamation, "読み込み")
                EraseMenuFile(sender.tag)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("""" & sender.tag & """ にアクセスできませんでした。", MsgBoxStyle.Exclamation, "読み込み")
            EraseMenuFile(sender.tag)
            Exit Sub
        End Try

        ' Only a successful SetInputFolder promotes the entry to first place; a failed load
        ' removes it, the same as a missing folder.
        If SetInputFolder(sender.tag, True) Then
            AddInputs(sender.tag, True)

            '初期実行処理
            If m_Option.読み込み即再配置 And Not bStop Then
                SetConvExec(-1, -1, ProgressBar1)
            End If
        Else
            EraseMenuFile(sender.tag)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the input-folder handler, but for archive history items. It checks with
    ''' File.Exists and removes failed entries through EraseMenuArc.
    ''' </summary>
    Private Sub mnuFileArcFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileArc1.Click, mnuFileArc2.Click, mnuFileArc3.Click, mnuFileArc4.Click, mnuFileArc5.Click, mnuFileArc6.Click, mnuFileArc7.Click, mnuFileArc8.Click, mnuFileArc9.Click
        If bEditing Then
            If MsgBox("入力圧縮ファイルを変更すると、現在の再配置データが消えますがよろしいですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "終了確認") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Try
            If Not System.IO.File.Exists(sender.tag) Then
                MsgBox("""" & sender.tag & """ が見つかりませんでした。", MsgBoxStyle.Exclamation, "読み込み")
                EraseMenuArc(sender.tag)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("""" & sender.tag & """ にアクセスできませんでした。", MsgBoxStyle.Exclamation, "読み込み")
            EraseMenuArc(sender.tag)
            Exit Sub
        End Try

        If SetInputArc(sender.tag, True) Then
            AddArcFiles(sender.tag, True)

            '初期実行処理
            If m_Option.読み込み即再配置 And Not bStop Then
                SetConvExec(-1, -1, ProgressBar1)
            End If
        Else
            EraseMenuArc(sender.tag)
        End If
    End Sub

    ''' <summary>
    ''' Picking an output history item does not check that the folder exists. It shows the path,
    ''' makes it the default output, calls SetButton(True) and moves the entry to the top of the
    ''' history.
    ''' </summary>
    Private Sub mnuFileOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOutput1.Click, mnuFileOutput2.Click, mnuFileOutput3.Click, mnuFileOutput4.Click, mnuFileOutput5.Click, mnuFileOutput6.Click, mnuFileOutput7.Click, mnuFileOutput8.Click, mnuFileOutput9.Click
        labOutput.Text = sender.tag
        m_DefaultOutput = sender.tag
        SetButton(True)

        AddOutputs(sender.tag, True)
    End Sub

    ''' <summary>
    ''' Loads a project file chosen from the history after the same confirmation and existence
    ''' checks. If LoadRelocation returns False, the file is reported as not being a project and is
    ''' removed from the history. The wait cursor is reset on both the success and failure paths.
    ''' </summary>
    Private Sub mnuFileProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileProject1.Click, mnuFileProject2.Click, mnuFileProject3.Click, mnuFileProject4.Click, mnuFileProject5.Click, mnuFileProject6.Click, mnuFileProject7.Click, mnuFileProject8.Click, mnuFileProject9.Click
        If bEditing Then
            If MsgBox("プロジェクトを読み込むと、現在の再配置データが消えますがよろしいですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "読み込み確認") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Try
            If Not System.IO.File.Exists(sender.tag) Then
                MsgBox("""" & System.IO.Path.GetFileName(sender.tag) & """ が見つかりませんでした。", MsgBoxStyle.Exclamation, "読み込み")
                EraseMenuProject(sender.tag)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("""" & System.IO.Path.GetFileName(sender.tag) & """ にアクセスできませんでした。", MsgBoxStyle.Exclamation, "読み込み")
            EraseMenuProject(sender.tag)
            Exit Sub
        End Try

        Me.Cursor = Cursors.WaitCursor
        If Not LoadRelocation(sender.tag) Then
            MsgBox("""" & System.IO.Path.GetFileName(sender.tag) & """ はプロジェクトファイルではありません。", MsgBoxStyle.Exclamation, "読み込み")
            EraseMenuProject(sender.tag)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        AddRelocations(sender.tag, True)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The file types offered when a project is loaded or saved.
    ''' </summary>
    Private Const PROJECT_FILTER As String = "プロジェクトファイル(*.prj)|*.prj|すべてのファイル(*.*)|*.*"

    ''' <summary>
    ''' プロジェクトの読み込み (menu and toolbar): the same confirmation and load as a project picked
    ''' from the history, with the file chosen in a dialog instead.
    ''' </summary>
    Private Sub mnuFileLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileLoad.Click, btnFileLoad.Click
        If bEditing Then
            If MsgBox("プロジェクトを読み込むと、現在の再配置データが消えますがよろしいですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "読み込み確認") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Dim frmDialog As New OpenFileDialog
        frmDialog.Filter = PROJECT_FILTER
        If frmDialog.ShowDialog(Me) = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            If LoadRelocation(frmDialog.FileName) Then
                AddRelocations(frmDialog.FileName, True)
            Else
                MsgBox("""" & System.IO.Path.GetFileName(frmDialog.FileName) & """ はプロジェクトファイルではありません。", MsgBoxStyle.Exclamation, "読み込み")
            End If
            Me.Cursor = Cursors.Default
        End If
        frmDialog.Dispose()
    End Sub

    ''' <summary>
    ''' プロジェクトの保存 writes to the current project file; 名前をつけてプロジェクト保存, or a save
    ''' while no file name is set yet, asks for one first. A saved file goes to the top of the
    ''' project history.
    ''' </summary>
    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click, btnFileSave.Click, mnuFileSaveAs.Click
        Dim Filename As String = m_Filename
        If Filename = "" Or sender Is mnuFileSaveAs Then
            Dim frmDialog As New SaveFileDialog
            frmDialog.Filter = PROJECT_FILTER
            frmDialog.FileName = m_Filename
            Dim ret As DialogResult = frmDialog.ShowDialog(Me)
            Filename = frmDialog.FileName
            frmDialog.Dispose()
            If ret <> DialogResult.OK Then Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        If SaveRelocation(Filename) Then
            AddRelocations(Filename, True)
        Else
            MsgBox("""" & System.IO.Path.GetFileName(Filename) & """ に保存できませんでした。", MsgBoxStyle.Exclamation, "保存")
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "履歴関連の連鎖処理"
    ''' <summary>
    ''' Removes the first of the nine project menu slots whose Tag equals Filename, then closes the
    ''' gap. Each later slot moves up one place and gets a new accelerator. Example: removing slot 0
    ''' turns slot 1's "&amp;2 x.prj" into "&amp;1 x.prj" in slot 0, because Mid(...,3) drops the
    ''' old two-character prefix. The shift stops at the first empty Tag, which marks the end of the
    ''' used slots. If slot 0 becomes empty, the parent menu is disabled. The same index is then
    ''' removed from m_Relocations, so the menu slots and that list must stay in the same order.
    ''' </summary>
    Public Sub EraseMenuProject(ByVal Filename As String)
        Dim i As Integer
        For i = 0 To 8
            If objMenuProjects(i).Tag = Filename Then
                If i < 8 Then
                    For ii As Integer = i + 1 To 8
                        objMenuProjects(ii - 1).Text = "&" & ii.ToString & Mid(objMenuProjects(ii).Text, 3)
                        objMenuProjects(ii - 1).Tag = objMenuProjects(ii).Tag
                        objMenuProjects(ii - 1).Enabled = objMenuProjects(ii).Enabled

                        If objMenuProjects(ii - 1).Tag = "" Then
                            objMenuProjects(ii - 1).Visible = False
                            If ii = 1 Then
                                mnuFileProjects.Enabled = False
                            End If
                            Exit For
                        End If
                    Next
                End If
                ' The last slot is always hidden, since its entry has moved up or was the one
                ' removed; its Tag is cleared so that a later erase moves no stale name up.
                objMenuProjects(8).Visible = False
                objMenuProjects(8).Tag = ""

                m_Relocations.RemoveAt(i)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a path to the input history without duplicates. An existing copy is removed first, then
    ''' the path is appended. With bTop the list is shifted right and the path is placed first.
    ''' Example: [A,B,C] plus C gives [A,B,C] after the append, then [A,A,B] after the shift, then
    ''' [C,A,B]. Without bTop the path stays last, which keeps the file order when loading settings.
    ''' SetFileMenu is called after every add.
    ''' </summary>
    Private Sub AddInputs(ByVal Filename As String, ByVal bTop As Boolean)
        If m_Inputs Is Nothing Then m_Inputs = New ArrayList
        If m_Inputs.Contains(Filename) Then m_Inputs.Remove(Filename)
        m_Inputs.Add(Filename)
        If bTop Then
            If m_Inputs.Count > 1 Then
                For i As Integer = m_Inputs.Count - 1 To 1 Step -1
                    m_Inputs(i) = m_Inputs(i - 1)
                Next
                m_Inputs(0) = Filename
            End If
        End If
        SetFileMenu()
    End Sub

    ''' <summary>
    ''' Same rules as AddInputs, applied to the archive history, including creating the list when it
    ''' is Nothing.
    ''' </summary>
    Private Sub AddArcFiles(ByVal Filename As String, ByVal bTop As Boolean)
        If m_ArcFiles Is Nothing Then m_ArcFiles = New ArrayList
        If m_ArcFiles.Contains(Filename) Then m_ArcFiles.Remove(Filename)
        m_ArcFiles.Add(Filename)
        If bTop Then
            If m_ArcFiles.Count > 1 Then
                For i As Integer = m_ArcFiles.Count - 1 To 1 Step -1
                    m_ArcFiles(i) = m_ArcFiles(i - 1)
                Next
                m_ArcFiles(0) = Filename
            End If
        End If
        SetFileMenu()
    End Sub


#End Region


End Class
