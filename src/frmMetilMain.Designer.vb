Partial Class frmMetilMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMetilMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuInputArc = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileRescan = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileInputs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput8 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileInput9 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutputs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput8 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOutput9 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProjects = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProject1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProject2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProject3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProject4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProject5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProject6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProject7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProject8 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileProject9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileArcFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileArc1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileArc2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileArc3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileArc4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileArc5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileArc6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileArc7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileArc8 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileArc9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditConv = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditPrev = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditNext = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewBW = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewGroupNo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuViewZoomFit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoom300 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoom200 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoom150 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoom100 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoom50 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoom75 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewZoom25 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTool = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolTestView = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolHist = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolLevelCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolOption = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.btnOutput = New System.Windows.Forms.Button
        Me.labOutput = New System.Windows.Forms.Label
        Me.labInput = New System.Windows.Forms.Label
        Me.btnInput = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnFileLoad = New System.Windows.Forms.ToolStripButton
        Me.btnFileSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.btnFileRescan = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnTooTestView = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnToolSetting = New System.Windows.Forms.ToolStripButton
        Me.btnToolOption = New System.Windows.Forms.ToolStripButton
        Me.gridDir = New System.Windows.Forms.DataGridView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnPrev = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.tabEditMode = New System.Windows.Forms.TabControl
        Me.TabPage_Page = New System.Windows.Forms.TabPage
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPageMemo = New System.Windows.Forms.TextBox
        Me.grpPage_Level = New System.Windows.Forms.GroupBox
        Me.btnHist = New System.Windows.Forms.Button
        Me.btnLevelCopy = New System.Windows.Forms.Button
        Me.numLevelMax = New System.Windows.Forms.NumericUpDown
        Me.numLevelHalf = New System.Windows.Forms.NumericUpDown
        Me.numLevelMin = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnRescan_Page = New System.Windows.Forms.Button
        Me.numPageAngle = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.grpPageType = New System.Windows.Forms.GroupBox
        Me.radPageType_Pic = New System.Windows.Forms.RadioButton
        Me.radPageType_Yoko = New System.Windows.Forms.RadioButton
        Me.radPageType_Tate = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage_Group = New System.Windows.Forms.TabPage
        Me.btnGroupDelete = New System.Windows.Forms.Button
        Me.btnGroupAdd = New System.Windows.Forms.Button
        Me.btnGroupMin = New System.Windows.Forms.Button
        Me.numGroupH = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.numGroupW = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.numGroupY = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.numGroupX = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.grpGroupType = New System.Windows.Forms.GroupBox
        Me.chkDangumi = New System.Windows.Forms.CheckBox
        Me.radGroupType_none = New System.Windows.Forms.RadioButton
        Me.radGroupType_nombre = New System.Windows.Forms.RadioButton
        Me.radGroupType_pic = New System.Windows.Forms.RadioButton
        Me.radGroupType_yoko = New System.Windows.Forms.RadioButton
        Me.radGroupType_tate = New System.Windows.Forms.RadioButton
        Me.btnRescan_Group = New System.Windows.Forms.Button
        Me.TabPage_Line = New System.Windows.Forms.TabPage
        Me.btnLineRubiDelete = New System.Windows.Forms.Button
        Me.btnLineDelete = New System.Windows.Forms.Button
        Me.btnLineWitdhR = New System.Windows.Forms.Button
        Me.btnLineWitdhL = New System.Windows.Forms.Button
        Me.btnLineWitdh = New System.Windows.Forms.Button
        Me.btnLineMelt = New System.Windows.Forms.Button
        Me.btnLineRubi = New System.Windows.Forms.Button
        Me.btnLineRubiMelt = New System.Windows.Forms.Button
        Me.labRubiCount = New System.Windows.Forms.Label
        Me.grpLine = New System.Windows.Forms.GroupBox
        Me.chkLineIsPicture = New System.Windows.Forms.CheckBox
        Me.labLine = New System.Windows.Forms.Label
        Me.chkLineIsVisible = New System.Windows.Forms.CheckBox
        Me.chkLineIsDown = New System.Windows.Forms.CheckBox
        Me.chkLineIsPageFoot = New System.Windows.Forms.CheckBox
        Me.chkLineIsPageHead = New System.Windows.Forms.CheckBox
        Me.chkLineIsAddCr = New System.Windows.Forms.CheckBox
        Me.chkLineIsFoot = New System.Windows.Forms.CheckBox
        Me.chkLineIsHead = New System.Windows.Forms.CheckBox
        Me.TabPage_Text = New System.Windows.Forms.TabPage
        Me.pnlPage = New System.Windows.Forms.Panel
        Me.chkBW = New System.Windows.Forms.CheckBox
        Me.btnPage_Line = New System.Windows.Forms.Button
        Me.btnPage_Group = New System.Windows.Forms.Button
        Me.btnPage_Page = New System.Windows.Forms.Button
        Me.chkGrid = New System.Windows.Forms.CheckBox
        Me.pnlView = New System.Windows.Forms.Panel
        Me.labMessage = New System.Windows.Forms.Label
        Me.picView = New System.Windows.Forms.PictureBox
        Me.btnStop = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.cmbNombreMode = New System.Windows.Forms.ComboBox
        Me.cmbScanMode = New System.Windows.Forms.ComboBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnInputArc = New System.Windows.Forms.Button
        Me.btnConv = New System.Windows.Forms.Button
        Me.MenuStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.gridDir, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tabEditMode.SuspendLayout()
        Me.TabPage_Page.SuspendLayout()
        Me.grpPage_Level.SuspendLayout()
        CType(Me.numLevelMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLevelHalf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLevelMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPageAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPageType.SuspendLayout()
        Me.TabPage_Group.SuspendLayout()
        CType(Me.numGroupH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGroupW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGroupY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGroupX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGroupType.SuspendLayout()
        Me.TabPage_Line.SuspendLayout()
        Me.grpLine.SuspendLayout()
        Me.pnlPage.SuspendLayout()
        Me.pnlView.SuspendLayout()
        CType(Me.picView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuTool, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(814, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileInput, Me.mnuFileOutput, Me.ToolStripMenuItem6, Me.mnuInputArc, Me.ToolStripMenuItem13, Me.mnuFileLoad, Me.mnuFileSave, Me.mnuFileSaveAs, Me.ToolStripMenuItem1, Me.mnuFileRescan, Me.ToolStripMenuItem3, Me.mnuFileInputs, Me.mnuFileOutputs, Me.mnuFileProjects, Me.ToolStripMenuItem7, Me.mnuFileArcFiles, Me.ToolStripMenuItem11, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(66, 20)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileInput
        '
        Me.mnuFileInput.Image = My.Resources.Resources.folder_image
        Me.mnuFileInput.Name = "mnuFileInput"
        Me.mnuFileInput.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuFileInput.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileInput.Text = "入力フォルダ(&I)"
        '
        'mnuFileOutput
        '
        Me.mnuFileOutput.Image = My.Resources.Resources.folder_go
        Me.mnuFileOutput.Name = "mnuFileOutput"
        Me.mnuFileOutput.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuFileOutput.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileOutput.Text = "出力フォルダ(&O)"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(286, 6)
        '
        'mnuInputArc
        '
        Me.mnuInputArc.Image = My.Resources.Resources.compress
        Me.mnuInputArc.Name = "mnuInputArc"
        Me.mnuInputArc.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuInputArc.Size = New System.Drawing.Size(289, 22)
        Me.mnuInputArc.Text = "圧縮ファイルから入力(&C)"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(286, 6)
        '
        'mnuFileLoad
        '
        Me.mnuFileLoad.Image = My.Resources.Resources.application_go
        Me.mnuFileLoad.Name = "mnuFileLoad"
        Me.mnuFileLoad.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileLoad.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileLoad.Text = "プロジェクトの読み込み(&L)"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Enabled = False
        Me.mnuFileSave.Image = My.Resources.Resources.action_save
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileSave.Text = "プロジェクトの保存(&S)"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Enabled = False
        Me.mnuFileSaveAs.Image = My.Resources.Resources.drive_add
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileSaveAs.Text = "名前をつけてプロジェクト保存(&A)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(286, 6)
        '
        'mnuFileRescan
        '
        Me.mnuFileRescan.Enabled = False
        Me.mnuFileRescan.Image = My.Resources.Resources.arrow_refresh
        Me.mnuFileRescan.Name = "mnuFileRescan"
        Me.mnuFileRescan.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuFileRescan.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileRescan.Text = "再スキャン(&R)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(286, 6)
        '
        'mnuFileInputs
        '
        Me.mnuFileInputs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileInput1, Me.mnuFileInput2, Me.mnuFileInput3, Me.mnuFileInput4, Me.mnuFileInput5, Me.mnuFileInput6, Me.mnuFileInput7, Me.mnuFileInput8, Me.mnuFileInput9})
        Me.mnuFileInputs.Enabled = False
        Me.mnuFileInputs.Image = My.Resources.Resources.folder_image
        Me.mnuFileInputs.Name = "mnuFileInputs"
        Me.mnuFileInputs.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileInputs.Text = "最近使った入力フォルダ(&F)"
        '
        'mnuFileInput1
        '
        Me.mnuFileInput1.Name = "mnuFileInput1"
        Me.mnuFileInput1.Size = New System.Drawing.Size(113, 22)
        Me.mnuFileInput1.Text = "&1 INPUT"
        Me.mnuFileInput1.Visible = False
        '
        'mnuFileInput2
        '
        Me.mnuFileInput2.Name = "mnuFileInput2"
        Me.mnuFileInput2.Size = New System.Drawing.Size(113, 22)
        Me.mnuFileInput2.Text = "&2 INPUT"
        Me.mnuFileInput2.Visible = False
        '
        'mnuFileInput3
        '
        Me.mnuFileInput3.Name = "mnuFileInput3"
        Me.mnuFileInput3.Size = New System.Drawing.Size(113, 22)
        Me.mnuFileInput3.Text = "&3 INPUT"
        Me.mnuFileInput3.Visible = False
        '
        'mnuFileInput4
        '
        Me.mnuFileInput4.Name = "mnuFileInput4"
        Me.mnuFileInput4.Size = New System.Drawing.Size(113, 22)
        Me.mnuFileInput4.Text = "&4 INPUT"
        Me.mnuFileInput4.Visible = False
        '
        'mnuFileInput5
        '
        Me.mnuFileInput5.Name = "mnuFileInput5"
        Me.mnuFileInput5.Size = New System.Drawing.Size(113, 22)
        Me.mnuFileInput5.Text = "&5 INPUT"
        Me.mnuFileInput5.Visible = False
        '
        'mnuFileInput6
        '
        Me.mnuFileInput6.Name = "mnuFileInput6"
        Me.mnuFileInput6.Size = New System.Drawing.Size(113, 22)
        Me.mnuFileInput6.Text = "&6 INPUT"
        Me.mnuFileInput6.Visible = False
        '
        'mnuFileInput7
        '
        Me.mnuFileInput7.Name = "mnuFileInput7"
        Me.mnuFileInput7.Size = New System.Drawing.Size(113, 22)
        Me.mnuFileInput7.Text = "&7 INPUT"
        Me.mnuFileInput7.Visible = False
        '
        'mnuFileInput8
        '
        Me.mnuFileInput8.Name = "mnuFileInput8"
        Me.mnuFileInput8.Size = New System.Drawing.Size(113, 22)
        Me.mnuFileInput8.Text = "&8 INPUT"
        Me.mnuFileInput8.Visible = False
        '
        'mnuFileInput9
        '
        Me.mnuFileInput9.Name = "mnuFileInput9"
        Me.mnuFileInput9.Size = New System.Drawing.Size(113, 22)
        Me.mnuFileInput9.Text = "&9 INPUT"
        Me.mnuFileInput9.Visible = False
        '
        'mnuFileOutputs
        '
        Me.mnuFileOutputs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOutput1, Me.mnuFileOutput2, Me.mnuFileOutput3, Me.mnuFileOutput4, Me.mnuFileOutput5, Me.mnuFileOutput6, Me.mnuFileOutput7, Me.mnuFileOutput8, Me.mnuFileOutput9})
        Me.mnuFileOutputs.Enabled = False
        Me.mnuFileOutputs.Image = My.Resources.Resources.folder_go
        Me.mnuFileOutputs.Name = "mnuFileOutputs"
        Me.mnuFileOutputs.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileOutputs.Text = "最近使った出力フォルダ(&T)"
        '
        'mnuFileOutput1
        '
        Me.mnuFileOutput1.Name = "mnuFileOutput1"
        Me.mnuFileOutput1.Size = New System.Drawing.Size(125, 22)
        Me.mnuFileOutput1.Text = "&1 OUTPUT"
        Me.mnuFileOutput1.Visible = False
        '
        'mnuFileOutput2
        '
        Me.mnuFileOutput2.Name = "mnuFileOutput2"
        Me.mnuFileOutput2.Size = New System.Drawing.Size(125, 22)
        Me.mnuFileOutput2.Text = "&2 OUTPUT"
        Me.mnuFileOutput2.Visible = False
        '
        'mnuFileOutput3
        '
        Me.mnuFileOutput3.Name = "mnuFileOutput3"
        Me.mnuFileOutput3.Size = New System.Drawing.Size(125, 22)
        Me.mnuFileOutput3.Text = "&3 OUTPUT"
        Me.mnuFileOutput3.Visible = False
        '
        'mnuFileOutput4
        '
        Me.mnuFileOutput4.Name = "mnuFileOutput4"
        Me.mnuFileOutput4.Size = New System.Drawing.Size(125, 22)
        Me.mnuFileOutput4.Text = "&4 OUTPUT"
        Me.mnuFileOutput4.Visible = False
        '
        'mnuFileOutput5
        '
        Me.mnuFileOutput5.Name = "mnuFileOutput5"
        Me.mnuFileOutput5.Size = New System.Drawing.Size(125, 22)
        Me.mnuFileOutput5.Text = "&5 OUTPUT"
        Me.mnuFileOutput5.Visible = False
        '
        'mnuFileOutput6
        '
        Me.mnuFileOutput6.Name = "mnuFileOutput6"
        Me.mnuFileOutput6.Size = New System.Drawing.Size(125, 22)
        Me.mnuFileOutput6.Text = "&6 OUTPUT"
        Me.mnuFileOutput6.Visible = False
        '
        'mnuFileOutput7
        '
        Me.mnuFileOutput7.Name = "mnuFileOutput7"
        Me.mnuFileOutput7.Size = New System.Drawing.Size(125, 22)
        Me.mnuFileOutput7.Text = "&7 OUTPUT"
        Me.mnuFileOutput7.Visible = False
        '
        'mnuFileOutput8
        '
        Me.mnuFileOutput8.Name = "mnuFileOutput8"
        Me.mnuFileOutput8.Size = New System.Drawing.Size(125, 22)
        Me.mnuFileOutput8.Text = "&8 OUTPUT"
        Me.mnuFileOutput8.Visible = False
        '
        'mnuFileOutput9
        '
        Me.mnuFileOutput9.Name = "mnuFileOutput9"
        Me.mnuFileOutput9.Size = New System.Drawing.Size(125, 22)
        Me.mnuFileOutput9.Text = "&9 OUTPUT"
        Me.mnuFileOutput9.Visible = False
        '
        'mnuFileProjects
        '
        Me.mnuFileProjects.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileProject1, Me.mnuFileProject2, Me.mnuFileProject3, Me.mnuFileProject4, Me.mnuFileProject5, Me.mnuFileProject6, Me.mnuFileProject7, Me.mnuFileProject8, Me.mnuFileProject9})
        Me.mnuFileProjects.Enabled = False
        Me.mnuFileProjects.Image = My.Resources.Resources.application_go
        Me.mnuFileProjects.Name = "mnuFileProjects"
        Me.mnuFileProjects.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileProjects.Text = "最近使ったプロジェクト(&P)"
        '
        'mnuFileProject1
        '
        Me.mnuFileProject1.Name = "mnuFileProject1"
        Me.mnuFileProject1.Size = New System.Drawing.Size(132, 22)
        Me.mnuFileProject1.Text = "&1 PROJECT"
        Me.mnuFileProject1.Visible = False
        '
        'mnuFileProject2
        '
        Me.mnuFileProject2.Name = "mnuFileProject2"
        Me.mnuFileProject2.Size = New System.Drawing.Size(132, 22)
        Me.mnuFileProject2.Text = "&2 PROJECT"
        Me.mnuFileProject2.Visible = False
        '
        'mnuFileProject3
        '
        Me.mnuFileProject3.Name = "mnuFileProject3"
        Me.mnuFileProject3.Size = New System.Drawing.Size(132, 22)
        Me.mnuFileProject3.Text = "&3 PROJECT"
        Me.mnuFileProject3.Visible = False
        '
        'mnuFileProject4
        '
        Me.mnuFileProject4.Name = "mnuFileProject4"
        Me.mnuFileProject4.Size = New System.Drawing.Size(132, 22)
        Me.mnuFileProject4.Text = "&4 PROJECT"
        Me.mnuFileProject4.Visible = False
        '
        'mnuFileProject5
        '
        Me.mnuFileProject5.Name = "mnuFileProject5"
        Me.mnuFileProject5.Size = New System.Drawing.Size(132, 22)
        Me.mnuFileProject5.Text = "&5 PROJECT"
        Me.mnuFileProject5.Visible = False
        '
        'mnuFileProject6
        '
        Me.mnuFileProject6.Name = "mnuFileProject6"
        Me.mnuFileProject6.Size = New System.Drawing.Size(132, 22)
        Me.mnuFileProject6.Text = "&6 PROJECT"
        Me.mnuFileProject6.Visible = False
        '
        'mnuFileProject7
        '
        Me.mnuFileProject7.Name = "mnuFileProject7"
        Me.mnuFileProject7.Size = New System.Drawing.Size(132, 22)
        Me.mnuFileProject7.Text = "&7 PROJECT"
        Me.mnuFileProject7.Visible = False
        '
        'mnuFileProject8
        '
        Me.mnuFileProject8.Name = "mnuFileProject8"
        Me.mnuFileProject8.Size = New System.Drawing.Size(132, 22)
        Me.mnuFileProject8.Text = "&8 PROJECT"
        Me.mnuFileProject8.Visible = False
        '
        'mnuFileProject9
        '
        Me.mnuFileProject9.Name = "mnuFileProject9"
        Me.mnuFileProject9.Size = New System.Drawing.Size(132, 22)
        Me.mnuFileProject9.Text = "&9 PROJECT"
        Me.mnuFileProject9.Visible = False
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(286, 6)
        '
        'mnuFileArcFiles
        '
        Me.mnuFileArcFiles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileArc1, Me.mnuFileArc2, Me.mnuFileArc3, Me.mnuFileArc4, Me.mnuFileArc5, Me.mnuFileArc6, Me.mnuFileArc7, Me.mnuFileArc8, Me.mnuFileArc9})
        Me.mnuFileArcFiles.Enabled = False
        Me.mnuFileArcFiles.Image = My.Resources.Resources.compress
        Me.mnuFileArcFiles.Name = "mnuFileArcFiles"
        Me.mnuFileArcFiles.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileArcFiles.Text = "最近使った圧縮ファイル(&Z)"
        '
        'mnuFileArc1
        '
        Me.mnuFileArc1.Name = "mnuFileArc1"
        Me.mnuFileArc1.Size = New System.Drawing.Size(104, 22)
        Me.mnuFileArc1.Text = "&1 ARC"
        Me.mnuFileArc1.Visible = False
        '
        'mnuFileArc2
        '
        Me.mnuFileArc2.Name = "mnuFileArc2"
        Me.mnuFileArc2.Size = New System.Drawing.Size(104, 22)
        Me.mnuFileArc2.Text = "&2 ARC"
        Me.mnuFileArc2.Visible = False
        '
        'mnuFileArc3
        '
        Me.mnuFileArc3.Name = "mnuFileArc3"
        Me.mnuFileArc3.Size = New System.Drawing.Size(104, 22)
        Me.mnuFileArc3.Text = "&3 ARC"
        Me.mnuFileArc3.Visible = False
        '
        'mnuFileArc4
        '
        Me.mnuFileArc4.Name = "mnuFileArc4"
        Me.mnuFileArc4.Size = New System.Drawing.Size(104, 22)
        Me.mnuFileArc4.Text = "&4 ARC"
        Me.mnuFileArc4.Visible = False
        '
        'mnuFileArc5
        '
        Me.mnuFileArc5.Name = "mnuFileArc5"
        Me.mnuFileArc5.Size = New System.Drawing.Size(104, 22)
        Me.mnuFileArc5.Text = "&5 ARC"
        Me.mnuFileArc5.Visible = False
        '
        'mnuFileArc6
        '
        Me.mnuFileArc6.Name = "mnuFileArc6"
        Me.mnuFileArc6.Size = New System.Drawing.Size(104, 22)
        Me.mnuFileArc6.Text = "&6 ARC"
        Me.mnuFileArc6.Visible = False
        '
        'mnuFileArc7
        '
        Me.mnuFileArc7.Name = "mnuFileArc7"
        Me.mnuFileArc7.Size = New System.Drawing.Size(104, 22)
        Me.mnuFileArc7.Text = "&7 ARC"
        Me.mnuFileArc7.Visible = False
        '
        'mnuFileArc8
        '
        Me.mnuFileArc8.Name = "mnuFileArc8"
        Me.mnuFileArc8.Size = New System.Drawing.Size(104, 22)
        Me.mnuFileArc8.Text = "&8 ARC"
        Me.mnuFileArc8.Visible = False
        '
        'mnuFileArc9
        '
        Me.mnuFileArc9.Name = "mnuFileArc9"
        Me.mnuFileArc9.Size = New System.Drawing.Size(104, 22)
        Me.mnuFileArc9.Text = "&9 ARC"
        Me.mnuFileArc9.Visible = False
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(286, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuFileExit.Size = New System.Drawing.Size(289, 22)
        Me.mnuFileExit.Text = "終了(&X)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditConv, Me.ToolStripMenuItem4, Me.mnuEditPrev, Me.mnuEditNext})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(56, 20)
        Me.mnuEdit.Text = "編集(&E)"
        '
        'mnuEditConv
        '
        Me.mnuEditConv.Enabled = False
        Me.mnuEditConv.Image = My.Resources.Resources.picture_go
        Me.mnuEditConv.Name = "mnuEditConv"
        Me.mnuEditConv.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuEditConv.Size = New System.Drawing.Size(189, 22)
        Me.mnuEditConv.Text = "変換(&C)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(186, 6)
        '
        'mnuEditPrev
        '
        Me.mnuEditPrev.Enabled = False
        Me.mnuEditPrev.Image = My.Resources.Resources.page_next
        Me.mnuEditPrev.Name = "mnuEditPrev"
        Me.mnuEditPrev.ShortcutKeyDisplayString = "BackSpace"
        Me.mnuEditPrev.Size = New System.Drawing.Size(189, 22)
        Me.mnuEditPrev.Text = "前ページ(&P)"
        '
        'mnuEditNext
        '
        Me.mnuEditNext.Enabled = False
        Me.mnuEditNext.Image = My.Resources.Resources.page_prev
        Me.mnuEditNext.Name = "mnuEditNext"
        Me.mnuEditNext.ShortcutKeyDisplayString = "Space"
        Me.mnuEditNext.Size = New System.Drawing.Size(189, 22)
        Me.mnuEditNext.Text = "次ページ(&N)"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewGrid, Me.mnuViewBW, Me.mnuViewGroupNo, Me.ToolStripMenuItem2, Me.mnuViewZoomFit, Me.mnuViewZoom300, Me.mnuViewZoom200, Me.mnuViewZoom150, Me.mnuViewZoom100, Me.mnuViewZoom50, Me.mnuViewZoom75, Me.mnuViewZoom25})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(57, 20)
        Me.mnuView.Text = "表示(&V)"
        '
        'mnuViewGrid
        '
        Me.mnuViewGrid.Enabled = False
        Me.mnuViewGrid.Name = "mnuViewGrid"
        Me.mnuViewGrid.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuViewGrid.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewGrid.Text = "グリッド表示(&G)"
        '
        'mnuViewBW
        '
        Me.mnuViewBW.Enabled = False
        Me.mnuViewBW.Name = "mnuViewBW"
        Me.mnuViewBW.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuViewBW.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewBW.Text = "モノクロ表示(&B)"
        '
        'mnuViewGroupNo
        '
        Me.mnuViewGroupNo.Checked = True
        Me.mnuViewGroupNo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewGroupNo.Enabled = False
        Me.mnuViewGroupNo.Name = "mnuViewGroupNo"
        Me.mnuViewGroupNo.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewGroupNo.Text = "グループ順序(&N)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(179, 6)
        '
        'mnuViewZoomFit
        '
        Me.mnuViewZoomFit.Checked = True
        Me.mnuViewZoomFit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewZoomFit.Name = "mnuViewZoomFit"
        Me.mnuViewZoomFit.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewZoomFit.Text = "画面に合わせる"
        '
        'mnuViewZoom300
        '
        Me.mnuViewZoom300.Name = "mnuViewZoom300"
        Me.mnuViewZoom300.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewZoom300.Text = "300%"
        '
        'mnuViewZoom200
        '
        Me.mnuViewZoom200.Name = "mnuViewZoom200"
        Me.mnuViewZoom200.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewZoom200.Text = "200%"
        '
        'mnuViewZoom150
        '
        Me.mnuViewZoom150.Name = "mnuViewZoom150"
        Me.mnuViewZoom150.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewZoom150.Text = "150%"
        '
        'mnuViewZoom100
        '
        Me.mnuViewZoom100.Name = "mnuViewZoom100"
        Me.mnuViewZoom100.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewZoom100.Text = "100%"
        '
        'mnuViewZoom50
        '
        Me.mnuViewZoom50.Name = "mnuViewZoom50"
        Me.mnuViewZoom50.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewZoom50.Text = "50%"
        '
        'mnuViewZoom75
        '
        Me.mnuViewZoom75.Name = "mnuViewZoom75"
        Me.mnuViewZoom75.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewZoom75.Text = "75%"
        '
        'mnuViewZoom25
        '
        Me.mnuViewZoom25.Name = "mnuViewZoom25"
        Me.mnuViewZoom25.Size = New System.Drawing.Size(182, 22)
        Me.mnuViewZoom25.Text = "25%"
        '
        'mnuTool
        '
        Me.mnuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolTestView, Me.ToolStripMenuItem5, Me.mnuToolHist, Me.mnuToolLevelCopy, Me.ToolStripMenuItem14, Me.mnuToolSetting, Me.mnuToolOption})
        Me.mnuTool.Name = "mnuTool"
        Me.mnuTool.Size = New System.Drawing.Size(61, 20)
        Me.mnuTool.Text = "ツール(&T)"
        '
        'mnuToolTestView
        '
        Me.mnuToolTestView.Enabled = False
        Me.mnuToolTestView.Image = My.Resources.Resources.picture_error
        Me.mnuToolTestView.Name = "mnuToolTestView"
        Me.mnuToolTestView.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuToolTestView.Size = New System.Drawing.Size(202, 22)
        Me.mnuToolTestView.Text = "再配置プレビュー(&P)"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(199, 6)
        '
        'mnuToolHist
        '
        Me.mnuToolHist.Enabled = False
        Me.mnuToolHist.Image = My.Resources.Resources.contrast
        Me.mnuToolHist.Name = "mnuToolHist"
        Me.mnuToolHist.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuToolHist.Size = New System.Drawing.Size(202, 22)
        Me.mnuToolHist.Text = "ヒストグラム(&H)"
        '
        'mnuToolLevelCopy
        '
        Me.mnuToolLevelCopy.Enabled = False
        Me.mnuToolLevelCopy.Image = My.Resources.Resources.contrast_decrease
        Me.mnuToolLevelCopy.Name = "mnuToolLevelCopy"
        Me.mnuToolLevelCopy.Size = New System.Drawing.Size(202, 22)
        Me.mnuToolLevelCopy.Text = "設定コピー(&C)"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(199, 6)
        '
        'mnuToolSetting
        '
        Me.mnuToolSetting.Image = My.Resources.Resources.wrench
        Me.mnuToolSetting.Name = "mnuToolSetting"
        Me.mnuToolSetting.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuToolSetting.Size = New System.Drawing.Size(202, 22)
        Me.mnuToolSetting.Text = "設定(&S)"
        '
        'mnuToolOption
        '
        Me.mnuToolOption.Image = My.Resources.Resources.layout_edit
        Me.mnuToolOption.Name = "mnuToolOption"
        Me.mnuToolOption.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuToolOption.Size = New System.Drawing.Size(202, 22)
        Me.mnuToolOption.Text = "オプション(&O)"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpIndex, Me.ToolStripMenuItem12, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(62, 20)
        Me.mnuHelp.Text = "ヘルプ(&H)"
        '
        'mnuHelpIndex
        '
        Me.mnuHelpIndex.Enabled = False
        Me.mnuHelpIndex.Image = My.Resources.Resources.comments
        Me.mnuHelpIndex.Name = "mnuHelpIndex"
        Me.mnuHelpIndex.Size = New System.Drawing.Size(216, 22)
        Me.mnuHelpIndex.Text = "使い方説明(&I)"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(213, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(216, 22)
        Me.mnuHelpAbout.Text = "MeTilTranのバージョン情報(&A)"
        '
        'btnOutput
        '
        Me.btnOutput.AllowDrop = True
        Me.btnOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOutput.Location = New System.Drawing.Point(672, 47)
        Me.btnOutput.Name = "btnOutput"
        Me.btnOutput.Size = New System.Drawing.Size(69, 20)
        Me.btnOutput.TabIndex = 10
        Me.btnOutput.TabStop = False
        Me.btnOutput.Text = "出力ﾌｫﾙﾀﾞ"
        Me.btnOutput.UseVisualStyleBackColor = True
        '
        'labOutput
        '
        Me.labOutput.AllowDrop = True
        Me.labOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labOutput.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labOutput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labOutput.Location = New System.Drawing.Point(101, 48)
        Me.labOutput.Name = "labOutput"
        Me.labOutput.Size = New System.Drawing.Size(569, 18)
        Me.labOutput.TabIndex = 9
        '
        'labInput
        '
        Me.labInput.AllowDrop = True
        Me.labInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labInput.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labInput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labInput.Location = New System.Drawing.Point(101, 27)
        Me.labInput.Name = "labInput"
        Me.labInput.Size = New System.Drawing.Size(501, 18)
        Me.labInput.TabIndex = 7
        '
        'btnInput
        '
        Me.btnInput.AllowDrop = True
        Me.btnInput.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInput.Location = New System.Drawing.Point(672, 26)
        Me.btnInput.Name = "btnInput"
        Me.btnInput.Size = New System.Drawing.Size(70, 20)
        Me.btnInput.TabIndex = 8
        Me.btnInput.TabStop = False
        Me.btnInput.Text = "入力ﾌｫﾙﾀﾞ"
        Me.btnInput.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 68)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gridDir)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlView)
        Me.SplitContainer1.Size = New System.Drawing.Size(814, 569)
        Me.SplitContainer1.SplitterDistance = 272
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 12
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator3, Me.btnFileLoad, Me.btnFileSave, Me.ToolStripSeparator4, Me.btnFileRescan, Me.ToolStripSeparator1, Me.btnTooTestView, Me.ToolStripSeparator2, Me.btnToolSetting, Me.btnToolOption})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(272, 25)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnFileLoad
        '
        Me.btnFileLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileLoad.Image = My.Resources.Resources.application_go
        Me.btnFileLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFileLoad.Name = "btnFileLoad"
        Me.btnFileLoad.Size = New System.Drawing.Size(23, 22)
        Me.btnFileLoad.Text = "プロジェクトの読み込み"
        '
        'btnFileSave
        '
        Me.btnFileSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileSave.Enabled = False
        Me.btnFileSave.Image = My.Resources.Resources.action_save
        Me.btnFileSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFileSave.Name = "btnFileSave"
        Me.btnFileSave.Size = New System.Drawing.Size(23, 22)
        Me.btnFileSave.Text = "プロジェクトの保存"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnFileRescan
        '
        Me.btnFileRescan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFileRescan.Enabled = False
        Me.btnFileRescan.Image = My.Resources.Resources.arrow_refresh
        Me.btnFileRescan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFileRescan.Name = "btnFileRescan"
        Me.btnFileRescan.Size = New System.Drawing.Size(23, 22)
        Me.btnFileRescan.Text = "再スキャン"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnTooTestView
        '
        Me.btnTooTestView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTooTestView.Enabled = False
        Me.btnTooTestView.Image = My.Resources.Resources.picture_error
        Me.btnTooTestView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTooTestView.Name = "btnTooTestView"
        Me.btnTooTestView.Size = New System.Drawing.Size(23, 22)
        Me.btnTooTestView.Text = "再配置プレビュー"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnToolSetting
        '
        Me.btnToolSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToolSetting.Image = My.Resources.Resources.wrench
        Me.btnToolSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToolSetting.Name = "btnToolSetting"
        Me.btnToolSetting.Size = New System.Drawing.Size(23, 22)
        Me.btnToolSetting.Text = "設定"
        '
        'btnToolOption
        '
        Me.btnToolOption.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToolOption.Image = CType(resources.GetObject("btnToolOption.Image"), System.Drawing.Image)
        Me.btnToolOption.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToolOption.Name = "btnToolOption"
        Me.btnToolOption.Size = New System.Drawing.Size(23, 22)
        Me.btnToolOption.Text = "オプション"
        '
        'gridDir
        '
        Me.gridDir.AllowDrop = True
        Me.gridDir.AllowUserToAddRows = False
        Me.gridDir.AllowUserToDeleteRows = False
        Me.gridDir.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridDir.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridDir.Location = New System.Drawing.Point(5, 27)
        Me.gridDir.Name = "gridDir"
        Me.gridDir.ReadOnly = True
        Me.gridDir.RowTemplate.Height = 21
        Me.gridDir.Size = New System.Drawing.Size(266, 539)
        Me.gridDir.TabIndex = 0
        Me.gridDir.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(176, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btnPrev)
        Me.Panel1.Controls.Add(Me.btnNext)
        Me.Panel1.Controls.Add(Me.tabEditMode)
        Me.Panel1.Controls.Add(Me.pnlPage)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(404, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(132, 569)
        Me.Panel1.TabIndex = 1
        '
        'btnPrev
        '
        Me.btnPrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrev.Enabled = False
        Me.btnPrev.Image = My.Resources.Resources.page_next
        Me.btnPrev.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrev.Location = New System.Drawing.Point(65, 530)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(63, 36)
        Me.btnPrev.TabIndex = 0
        Me.btnPrev.Text = "前頁　"
        Me.btnPrev.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Enabled = False
        Me.btnNext.Image = My.Resources.Resources.page_prev
        Me.btnNext.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNext.Location = New System.Drawing.Point(1, 530)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(64, 36)
        Me.btnNext.TabIndex = 26
        Me.btnNext.Text = "　次頁"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'tabEditMode
        '
        Me.tabEditMode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabEditMode.Controls.Add(Me.TabPage_Page)
        Me.tabEditMode.Controls.Add(Me.TabPage_Group)
        Me.tabEditMode.Controls.Add(Me.TabPage_Line)
        Me.tabEditMode.Controls.Add(Me.TabPage_Text)
        Me.tabEditMode.Enabled = False
        Me.tabEditMode.ItemSize = New System.Drawing.Size(128, 25)
        Me.tabEditMode.Location = New System.Drawing.Point(0, 20)
        Me.tabEditMode.Multiline = True
        Me.tabEditMode.Name = "tabEditMode"
        Me.tabEditMode.Padding = New System.Drawing.Point(0, 0)
        Me.tabEditMode.SelectedIndex = 0
        Me.tabEditMode.Size = New System.Drawing.Size(130, 511)
        Me.tabEditMode.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabEditMode.TabIndex = 27
        '
        'TabPage_Page
        '
        Me.TabPage_Page.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage_Page.Controls.Add(Me.Label10)
        Me.TabPage_Page.Controls.Add(Me.txtPageMemo)
        Me.TabPage_Page.Controls.Add(Me.grpPage_Level)
        Me.TabPage_Page.Controls.Add(Me.btnRescan_Page)
        Me.TabPage_Page.Controls.Add(Me.numPageAngle)
        Me.TabPage_Page.Controls.Add(Me.Label2)
        Me.TabPage_Page.Controls.Add(Me.grpPageType)
        Me.TabPage_Page.Controls.Add(Me.Label1)
        Me.TabPage_Page.Location = New System.Drawing.Point(4, 104)
        Me.TabPage_Page.Name = "TabPage_Page"
        Me.TabPage_Page.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Page.Size = New System.Drawing.Size(122, 403)
        Me.TabPage_Page.TabIndex = 0
        Me.TabPage_Page.Text = "ページ編集"
        Me.TabPage_Page.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 285)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 12)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "しおり"
        '
        'txtPageMemo
        '
        Me.txtPageMemo.Location = New System.Drawing.Point(6, 300)
        Me.txtPageMemo.Multiline = True
        Me.txtPageMemo.Name = "txtPageMemo"
        Me.txtPageMemo.Size = New System.Drawing.Size(109, 49)
        Me.txtPageMemo.TabIndex = 39
        '
        'grpPage_Level
        '
        Me.grpPage_Level.Controls.Add(Me.btnHist)
        Me.grpPage_Level.Controls.Add(Me.btnLevelCopy)
        Me.grpPage_Level.Controls.Add(Me.numLevelMax)
        Me.grpPage_Level.Controls.Add(Me.numLevelHalf)
        Me.grpPage_Level.Controls.Add(Me.numLevelMin)
        Me.grpPage_Level.Controls.Add(Me.Label9)
        Me.grpPage_Level.Controls.Add(Me.Label8)
        Me.grpPage_Level.Controls.Add(Me.Label7)
        Me.grpPage_Level.Location = New System.Drawing.Point(6, 101)
        Me.grpPage_Level.Name = "grpPage_Level"
        Me.grpPage_Level.Size = New System.Drawing.Size(109, 148)
        Me.grpPage_Level.TabIndex = 38
        Me.grpPage_Level.TabStop = False
        Me.grpPage_Level.Text = "レベル調整"
        '
        'btnHist
        '
        Me.btnHist.Image = My.Resources.Resources.contrast
        Me.btnHist.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHist.Location = New System.Drawing.Point(13, 88)
        Me.btnHist.Name = "btnHist"
        Me.btnHist.Size = New System.Drawing.Size(85, 25)
        Me.btnHist.TabIndex = 48
        Me.btnHist.TabStop = False
        Me.btnHist.Text = "ヒストグラム"
        Me.btnHist.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnHist.UseVisualStyleBackColor = True
        '
        'btnLevelCopy
        '
        Me.btnLevelCopy.Image = My.Resources.Resources.contrast_decrease
        Me.btnLevelCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLevelCopy.Location = New System.Drawing.Point(13, 114)
        Me.btnLevelCopy.Name = "btnLevelCopy"
        Me.btnLevelCopy.Size = New System.Drawing.Size(85, 25)
        Me.btnLevelCopy.TabIndex = 47
        Me.btnLevelCopy.TabStop = False
        Me.btnLevelCopy.Text = "設定コピー"
        Me.btnLevelCopy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLevelCopy.UseVisualStyleBackColor = True
        '
        'numLevelMax
        '
        Me.numLevelMax.Location = New System.Drawing.Point(53, 63)
        Me.numLevelMax.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLevelMax.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numLevelMax.Name = "numLevelMax"
        Me.numLevelMax.Size = New System.Drawing.Size(48, 19)
        Me.numLevelMax.TabIndex = 46
        Me.numLevelMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLevelMax.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'numLevelHalf
        '
        Me.numLevelHalf.Location = New System.Drawing.Point(53, 41)
        Me.numLevelHalf.Maximum = New Decimal(New Integer() {254, 0, 0, 0})
        Me.numLevelHalf.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLevelHalf.Name = "numLevelHalf"
        Me.numLevelHalf.Size = New System.Drawing.Size(48, 19)
        Me.numLevelHalf.TabIndex = 45
        Me.numLevelHalf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLevelHalf.Value = New Decimal(New Integer() {127, 0, 0, 0})
        '
        'numLevelMin
        '
        Me.numLevelMin.Location = New System.Drawing.Point(53, 19)
        Me.numLevelMin.Maximum = New Decimal(New Integer() {253, 0, 0, 0})
        Me.numLevelMin.Name = "numLevelMin"
        Me.numLevelMin.Size = New System.Drawing.Size(48, 19)
        Me.numLevelMin.TabIndex = 44
        Me.numLevelMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 12)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "白レベル"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 12)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "灰レベル"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 12)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "黒レベル"
        '
        'btnRescan_Page
        '
        Me.btnRescan_Page.Enabled = False
        Me.btnRescan_Page.Image = My.Resources.Resources.page_refresh
        Me.btnRescan_Page.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRescan_Page.Location = New System.Drawing.Point(16, 358)
        Me.btnRescan_Page.Name = "btnRescan_Page"
        Me.btnRescan_Page.Size = New System.Drawing.Size(89, 31)
        Me.btnRescan_Page.TabIndex = 34
        Me.btnRescan_Page.TabStop = False
        Me.btnRescan_Page.Text = "　再認識"
        Me.btnRescan_Page.UseVisualStyleBackColor = True
        '
        'numPageAngle
        '
        Me.numPageAngle.DecimalPlaces = 2
        Me.numPageAngle.Enabled = False
        Me.numPageAngle.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.numPageAngle.Location = New System.Drawing.Point(60, 259)
        Me.numPageAngle.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.numPageAngle.Minimum = New Decimal(New Integer() {90, 0, 0, -2147483648})
        Me.numPageAngle.Name = "numPageAngle"
        Me.numPageAngle.Size = New System.Drawing.Size(45, 19)
        Me.numPageAngle.TabIndex = 33
        Me.numPageAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 263)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "補正角"
        '
        'grpPageType
        '
        Me.grpPageType.Controls.Add(Me.radPageType_Pic)
        Me.grpPageType.Controls.Add(Me.radPageType_Yoko)
        Me.grpPageType.Controls.Add(Me.radPageType_Tate)
        Me.grpPageType.Enabled = False
        Me.grpPageType.Location = New System.Drawing.Point(6, 6)
        Me.grpPageType.Name = "grpPageType"
        Me.grpPageType.Size = New System.Drawing.Size(109, 89)
        Me.grpPageType.TabIndex = 31
        Me.grpPageType.TabStop = False
        Me.grpPageType.Text = "ページの種類"
        '
        'radPageType_Pic
        '
        Me.radPageType_Pic.AutoSize = True
        Me.radPageType_Pic.Location = New System.Drawing.Point(11, 62)
        Me.radPageType_Pic.Name = "radPageType_Pic"
        Me.radPageType_Pic.Size = New System.Drawing.Size(47, 16)
        Me.radPageType_Pic.TabIndex = 2
        Me.radPageType_Pic.Text = "挿絵"
        Me.radPageType_Pic.UseVisualStyleBackColor = True
        '
        'radPageType_Yoko
        '
        Me.radPageType_Yoko.AutoSize = True
        Me.radPageType_Yoko.Location = New System.Drawing.Point(11, 40)
        Me.radPageType_Yoko.Name = "radPageType_Yoko"
        Me.radPageType_Yoko.Size = New System.Drawing.Size(56, 16)
        Me.radPageType_Yoko.TabIndex = 1
        Me.radPageType_Yoko.Text = "横書き"
        Me.radPageType_Yoko.UseVisualStyleBackColor = True
        '
        'radPageType_Tate
        '
        Me.radPageType_Tate.AutoSize = True
        Me.radPageType_Tate.Checked = True
        Me.radPageType_Tate.Location = New System.Drawing.Point(11, 18)
        Me.radPageType_Tate.Name = "radPageType_Tate"
        Me.radPageType_Tate.Size = New System.Drawing.Size(56, 16)
        Me.radPageType_Tate.TabIndex = 0
        Me.radPageType_Tate.TabStop = True
        Me.radPageType_Tate.Text = "縦書き"
        Me.radPageType_Tate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 12)
        Me.Label1.TabIndex = 30
        '
        'TabPage_Group
        '
        Me.TabPage_Group.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage_Group.Controls.Add(Me.btnGroupDelete)
        Me.TabPage_Group.Controls.Add(Me.btnGroupAdd)
        Me.TabPage_Group.Controls.Add(Me.btnGroupMin)
        Me.TabPage_Group.Controls.Add(Me.numGroupH)
        Me.TabPage_Group.Controls.Add(Me.Label6)
        Me.TabPage_Group.Controls.Add(Me.numGroupW)
        Me.TabPage_Group.Controls.Add(Me.Label5)
        Me.TabPage_Group.Controls.Add(Me.numGroupY)
        Me.TabPage_Group.Controls.Add(Me.Label4)
        Me.TabPage_Group.Controls.Add(Me.numGroupX)
        Me.TabPage_Group.Controls.Add(Me.Label3)
        Me.TabPage_Group.Controls.Add(Me.grpGroupType)
        Me.TabPage_Group.Controls.Add(Me.btnRescan_Group)
        Me.TabPage_Group.Location = New System.Drawing.Point(4, 104)
        Me.TabPage_Group.Name = "TabPage_Group"
        Me.TabPage_Group.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Group.Size = New System.Drawing.Size(122, 403)
        Me.TabPage_Group.TabIndex = 1
        Me.TabPage_Group.Text = "グループ編集"
        Me.TabPage_Group.UseVisualStyleBackColor = True
        '
        'btnGroupDelete
        '
        Me.btnGroupDelete.Enabled = False
        Me.btnGroupDelete.Image = My.Resources.Resources.delete
        Me.btnGroupDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGroupDelete.Location = New System.Drawing.Point(61, 257)
        Me.btnGroupDelete.Name = "btnGroupDelete"
        Me.btnGroupDelete.Size = New System.Drawing.Size(53, 31)
        Me.btnGroupDelete.TabIndex = 46
        Me.btnGroupDelete.TabStop = False
        Me.btnGroupDelete.Text = "削除"
        Me.btnGroupDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGroupDelete.UseVisualStyleBackColor = True
        '
        'btnGroupAdd
        '
        Me.btnGroupAdd.Enabled = False
        Me.btnGroupAdd.Image = My.Resources.Resources.shape_square_add
        Me.btnGroupAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGroupAdd.Location = New System.Drawing.Point(5, 257)
        Me.btnGroupAdd.Name = "btnGroupAdd"
        Me.btnGroupAdd.Size = New System.Drawing.Size(54, 31)
        Me.btnGroupAdd.TabIndex = 45
        Me.btnGroupAdd.TabStop = False
        Me.btnGroupAdd.Text = "追加"
        Me.btnGroupAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGroupAdd.UseVisualStyleBackColor = True
        '
        'btnGroupMin
        '
        Me.btnGroupMin.Enabled = False
        Me.btnGroupMin.Image = My.Resources.Resources.shape_handles
        Me.btnGroupMin.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGroupMin.Location = New System.Drawing.Point(16, 290)
        Me.btnGroupMin.Name = "btnGroupMin"
        Me.btnGroupMin.Size = New System.Drawing.Size(89, 31)
        Me.btnGroupMin.TabIndex = 44
        Me.btnGroupMin.TabStop = False
        Me.btnGroupMin.Text = "　最小範囲"
        Me.btnGroupMin.UseVisualStyleBackColor = True
        '
        'numGroupH
        '
        Me.numGroupH.Enabled = False
        Me.numGroupH.Location = New System.Drawing.Point(57, 231)
        Me.numGroupH.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numGroupH.Name = "numGroupH"
        Me.numGroupH.Size = New System.Drawing.Size(45, 19)
        Me.numGroupH.TabIndex = 43
        Me.numGroupH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 235)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 12)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "Height"
        '
        'numGroupW
        '
        Me.numGroupW.Enabled = False
        Me.numGroupW.Location = New System.Drawing.Point(57, 210)
        Me.numGroupW.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numGroupW.Name = "numGroupW"
        Me.numGroupW.Size = New System.Drawing.Size(45, 19)
        Me.numGroupW.TabIndex = 41
        Me.numGroupW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 214)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 12)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "Width"
        '
        'numGroupY
        '
        Me.numGroupY.Enabled = False
        Me.numGroupY.Location = New System.Drawing.Point(57, 185)
        Me.numGroupY.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numGroupY.Name = "numGroupY"
        Me.numGroupY.Size = New System.Drawing.Size(45, 19)
        Me.numGroupY.TabIndex = 39
        Me.numGroupY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 189)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 12)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Y"
        '
        'numGroupX
        '
        Me.numGroupX.Enabled = False
        Me.numGroupX.Location = New System.Drawing.Point(57, 164)
        Me.numGroupX.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numGroupX.Name = "numGroupX"
        Me.numGroupX.Size = New System.Drawing.Size(45, 19)
        Me.numGroupX.TabIndex = 37
        Me.numGroupX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 168)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 12)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "X"
        '
        'grpGroupType
        '
        Me.grpGroupType.Controls.Add(Me.chkDangumi)
        Me.grpGroupType.Controls.Add(Me.radGroupType_none)
        Me.grpGroupType.Controls.Add(Me.radGroupType_nombre)
        Me.grpGroupType.Controls.Add(Me.radGroupType_pic)
        Me.grpGroupType.Controls.Add(Me.radGroupType_yoko)
        Me.grpGroupType.Controls.Add(Me.radGroupType_tate)
        Me.grpGroupType.Enabled = False
        Me.grpGroupType.Location = New System.Drawing.Point(6, 6)
        Me.grpGroupType.Name = "grpGroupType"
        Me.grpGroupType.Size = New System.Drawing.Size(109, 149)
        Me.grpGroupType.TabIndex = 32
        Me.grpGroupType.TabStop = False
        Me.grpGroupType.Text = "グループの種類"
        '
        'chkDangumi
        '
        Me.chkDangumi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDangumi.AutoSize = True
        Me.chkDangumi.Enabled = False
        Me.chkDangumi.Location = New System.Drawing.Point(30, 37)
        Me.chkDangumi.Name = "chkDangumi"
        Me.chkDangumi.Size = New System.Drawing.Size(48, 16)
        Me.chkDangumi.TabIndex = 47
        Me.chkDangumi.Text = "段組"
        Me.chkDangumi.UseVisualStyleBackColor = True
        '
        'radGroupType_none
        '
        Me.radGroupType_none.AutoSize = True
        Me.radGroupType_none.Location = New System.Drawing.Point(11, 125)
        Me.radGroupType_none.Name = "radGroupType_none"
        Me.radGroupType_none.Size = New System.Drawing.Size(47, 16)
        Me.radGroupType_none.TabIndex = 4
        Me.radGroupType_none.Text = "無効"
        Me.radGroupType_none.UseVisualStyleBackColor = True
        '
        'radGroupType_nombre
        '
        Me.radGroupType_nombre.AutoSize = True
        Me.radGroupType_nombre.Location = New System.Drawing.Point(11, 103)
        Me.radGroupType_nombre.Name = "radGroupType_nombre"
        Me.radGroupType_nombre.Size = New System.Drawing.Size(59, 16)
        Me.radGroupType_nombre.TabIndex = 3
        Me.radGroupType_nombre.Text = "ノンブル"
        Me.radGroupType_nombre.UseVisualStyleBackColor = True
        '
        'radGroupType_pic
        '
        Me.radGroupType_pic.AutoSize = True
        Me.radGroupType_pic.Location = New System.Drawing.Point(11, 81)
        Me.radGroupType_pic.Name = "radGroupType_pic"
        Me.radGroupType_pic.Size = New System.Drawing.Size(47, 16)
        Me.radGroupType_pic.TabIndex = 2
        Me.radGroupType_pic.Text = "挿絵"
        Me.radGroupType_pic.UseVisualStyleBackColor = True
        '
        'radGroupType_yoko
        '
        Me.radGroupType_yoko.AutoSize = True
        Me.radGroupType_yoko.Location = New System.Drawing.Point(11, 59)
        Me.radGroupType_yoko.Name = "radGroupType_yoko"
        Me.radGroupType_yoko.Size = New System.Drawing.Size(79, 16)
        Me.radGroupType_yoko.TabIndex = 1
        Me.radGroupType_yoko.Text = "本文(横書)"
        Me.radGroupType_yoko.UseVisualStyleBackColor = True
        '
        'radGroupType_tate
        '
        Me.radGroupType_tate.AutoSize = True
        Me.radGroupType_tate.Location = New System.Drawing.Point(11, 18)
        Me.radGroupType_tate.Name = "radGroupType_tate"
        Me.radGroupType_tate.Size = New System.Drawing.Size(79, 16)
        Me.radGroupType_tate.TabIndex = 0
        Me.radGroupType_tate.Text = "本文(縦書)"
        Me.radGroupType_tate.UseVisualStyleBackColor = True
        '
        'btnRescan_Group
        '
        Me.btnRescan_Group.Enabled = False
        Me.btnRescan_Group.Image = My.Resources.Resources.page_refresh
        Me.btnRescan_Group.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRescan_Group.Location = New System.Drawing.Point(16, 323)
        Me.btnRescan_Group.Name = "btnRescan_Group"
        Me.btnRescan_Group.Size = New System.Drawing.Size(89, 31)
        Me.btnRescan_Group.TabIndex = 35
        Me.btnRescan_Group.TabStop = False
        Me.btnRescan_Group.Text = "　再認識"
        Me.btnRescan_Group.UseVisualStyleBackColor = True
        '
        'TabPage_Line
        '
        Me.TabPage_Line.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage_Line.Controls.Add(Me.btnLineRubiDelete)
        Me.TabPage_Line.Controls.Add(Me.btnLineDelete)
        Me.TabPage_Line.Controls.Add(Me.btnLineWitdhR)
        Me.TabPage_Line.Controls.Add(Me.btnLineWitdhL)
        Me.TabPage_Line.Controls.Add(Me.btnLineWitdh)
        Me.TabPage_Line.Controls.Add(Me.btnLineMelt)
        Me.TabPage_Line.Controls.Add(Me.btnLineRubi)
        Me.TabPage_Line.Controls.Add(Me.btnLineRubiMelt)
        Me.TabPage_Line.Controls.Add(Me.labRubiCount)
        Me.TabPage_Line.Controls.Add(Me.grpLine)
        Me.TabPage_Line.Location = New System.Drawing.Point(4, 104)
        Me.TabPage_Line.Name = "TabPage_Line"
        Me.TabPage_Line.Size = New System.Drawing.Size(122, 403)
        Me.TabPage_Line.TabIndex = 2
        Me.TabPage_Line.Text = "行編集"
        Me.TabPage_Line.UseVisualStyleBackColor = True
        '
        'btnLineRubiDelete
        '
        Me.btnLineRubiDelete.Enabled = False
        Me.btnLineRubiDelete.Image = My.Resources.Resources.delete
        Me.btnLineRubiDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLineRubiDelete.Location = New System.Drawing.Point(59, 367)
        Me.btnLineRubiDelete.Name = "btnLineRubiDelete"
        Me.btnLineRubiDelete.Size = New System.Drawing.Size(55, 26)
        Me.btnLineRubiDelete.TabIndex = 53
        Me.btnLineRubiDelete.TabStop = False
        Me.btnLineRubiDelete.Text = "ﾙﾋﾞ消"
        Me.btnLineRubiDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLineRubiDelete.UseVisualStyleBackColor = True
        '
        'btnLineDelete
        '
        Me.btnLineDelete.Enabled = False
        Me.btnLineDelete.Image = My.Resources.Resources.delete
        Me.btnLineDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLineDelete.Location = New System.Drawing.Point(8, 367)
        Me.btnLineDelete.Name = "btnLineDelete"
        Me.btnLineDelete.Size = New System.Drawing.Size(51, 26)
        Me.btnLineDelete.TabIndex = 52
        Me.btnLineDelete.TabStop = False
        Me.btnLineDelete.Text = "削除"
        Me.btnLineDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLineDelete.UseVisualStyleBackColor = True
        '
        'btnLineWitdhR
        '
        Me.btnLineWitdhR.Enabled = False
        Me.btnLineWitdhR.Image = My.Resources.Resources.MeTil_Icon5
        Me.btnLineWitdhR.Location = New System.Drawing.Point(92, 339)
        Me.btnLineWitdhR.Name = "btnLineWitdhR"
        Me.btnLineWitdhR.Size = New System.Drawing.Size(22, 27)
        Me.btnLineWitdhR.TabIndex = 51
        Me.btnLineWitdhR.TabStop = False
        Me.btnLineWitdhR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLineWitdhR.UseVisualStyleBackColor = True
        '
        'btnLineWitdhL
        '
        Me.btnLineWitdhL.Enabled = False
        Me.btnLineWitdhL.Image = My.Resources.Resources.MeTil_Icon6
        Me.btnLineWitdhL.Location = New System.Drawing.Point(8, 340)
        Me.btnLineWitdhL.Name = "btnLineWitdhL"
        Me.btnLineWitdhL.Size = New System.Drawing.Size(22, 27)
        Me.btnLineWitdhL.TabIndex = 50
        Me.btnLineWitdhL.TabStop = False
        Me.btnLineWitdhL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLineWitdhL.UseVisualStyleBackColor = True
        '
        'btnLineWitdh
        '
        Me.btnLineWitdh.Enabled = False
        Me.btnLineWitdh.Image = My.Resources.Resources.MeTil_Icon4
        Me.btnLineWitdh.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLineWitdh.Location = New System.Drawing.Point(29, 339)
        Me.btnLineWitdh.Name = "btnLineWitdh"
        Me.btnLineWitdh.Size = New System.Drawing.Size(64, 27)
        Me.btnLineWitdh.TabIndex = 49
        Me.btnLineWitdh.TabStop = False
        Me.btnLineWitdh.Text = "幅調整"
        Me.btnLineWitdh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLineWitdh.UseVisualStyleBackColor = True
        '
        'btnLineMelt
        '
        Me.btnLineMelt.Enabled = False
        Me.btnLineMelt.Image = My.Resources.Resources.MeTil_Icon3
        Me.btnLineMelt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLineMelt.Location = New System.Drawing.Point(16, 311)
        Me.btnLineMelt.Name = "btnLineMelt"
        Me.btnLineMelt.Size = New System.Drawing.Size(89, 27)
        Me.btnLineMelt.TabIndex = 48
        Me.btnLineMelt.TabStop = False
        Me.btnLineMelt.Text = "隣接行融合"
        Me.btnLineMelt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLineMelt.UseVisualStyleBackColor = True
        '
        'btnLineRubi
        '
        Me.btnLineRubi.Enabled = False
        Me.btnLineRubi.Image = My.Resources.Resources.MeTil_Icon2
        Me.btnLineRubi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLineRubi.Location = New System.Drawing.Point(16, 283)
        Me.btnLineRubi.Name = "btnLineRubi"
        Me.btnLineRubi.Size = New System.Drawing.Size(89, 27)
        Me.btnLineRubi.TabIndex = 47
        Me.btnLineRubi.TabStop = False
        Me.btnLineRubi.Text = "融ルビ分離"
        Me.btnLineRubi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLineRubi.UseVisualStyleBackColor = True
        '
        'btnLineRubiMelt
        '
        Me.btnLineRubiMelt.Enabled = False
        Me.btnLineRubiMelt.Image = My.Resources.Resources.MeTil_Icon1
        Me.btnLineRubiMelt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLineRubiMelt.Location = New System.Drawing.Point(16, 255)
        Me.btnLineRubiMelt.Name = "btnLineRubiMelt"
        Me.btnLineRubiMelt.Size = New System.Drawing.Size(89, 27)
        Me.btnLineRubiMelt.TabIndex = 46
        Me.btnLineRubiMelt.TabStop = False
        Me.btnLineRubiMelt.Text = "偽ルビ融合"
        Me.btnLineRubiMelt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLineRubiMelt.UseVisualStyleBackColor = True
        '
        'labRubiCount
        '
        Me.labRubiCount.AutoSize = True
        Me.labRubiCount.Location = New System.Drawing.Point(15, 238)
        Me.labRubiCount.Name = "labRubiCount"
        Me.labRubiCount.Size = New System.Drawing.Size(71, 12)
        Me.labRubiCount.TabIndex = 1
        Me.labRubiCount.Text = "ルビ文字数：0"
        '
        'grpLine
        '
        Me.grpLine.Controls.Add(Me.chkLineIsPicture)
        Me.grpLine.Controls.Add(Me.labLine)
        Me.grpLine.Controls.Add(Me.chkLineIsVisible)
        Me.grpLine.Controls.Add(Me.chkLineIsDown)
        Me.grpLine.Controls.Add(Me.chkLineIsPageFoot)
        Me.grpLine.Controls.Add(Me.chkLineIsPageHead)
        Me.grpLine.Controls.Add(Me.chkLineIsAddCr)
        Me.grpLine.Controls.Add(Me.chkLineIsFoot)
        Me.grpLine.Controls.Add(Me.chkLineIsHead)
        Me.grpLine.Enabled = False
        Me.grpLine.Location = New System.Drawing.Point(6, 6)
        Me.grpLine.Name = "grpLine"
        Me.grpLine.Size = New System.Drawing.Size(109, 226)
        Me.grpLine.TabIndex = 0
        Me.grpLine.TabStop = False
        Me.grpLine.Text = "縦書き行"
        '
        'chkLineIsPicture
        '
        Me.chkLineIsPicture.AutoSize = True
        Me.chkLineIsPicture.Location = New System.Drawing.Point(9, 35)
        Me.chkLineIsPicture.Name = "chkLineIsPicture"
        Me.chkLineIsPicture.Size = New System.Drawing.Size(48, 16)
        Me.chkLineIsPicture.TabIndex = 8
        Me.chkLineIsPicture.Text = "挿絵"
        Me.chkLineIsPicture.UseVisualStyleBackColor = True
        '
        'labLine
        '
        Me.labLine.BackColor = System.Drawing.Color.LightGray
        Me.labLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.labLine.Location = New System.Drawing.Point(9, 96)
        Me.labLine.Name = "labLine"
        Me.labLine.Size = New System.Drawing.Size(19, 82)
        Me.labLine.TabIndex = 7
        '
        'chkLineIsVisible
        '
        Me.chkLineIsVisible.AutoSize = True
        Me.chkLineIsVisible.Location = New System.Drawing.Point(9, 18)
        Me.chkLineIsVisible.Name = "chkLineIsVisible"
        Me.chkLineIsVisible.Size = New System.Drawing.Size(90, 16)
        Me.chkLineIsVisible.TabIndex = 6
        Me.chkLineIsVisible.Text = "表示/非表示"
        Me.chkLineIsVisible.UseVisualStyleBackColor = True
        '
        'chkLineIsDown
        '
        Me.chkLineIsDown.AutoSize = True
        Me.chkLineIsDown.Location = New System.Drawing.Point(34, 95)
        Me.chkLineIsDown.Name = "chkLineIsDown"
        Me.chkLineIsDown.Size = New System.Drawing.Size(58, 16)
        Me.chkLineIsDown.TabIndex = 5
        Me.chkLineIsDown.Text = "段下げ"
        Me.chkLineIsDown.UseVisualStyleBackColor = True
        '
        'chkLineIsPageFoot
        '
        Me.chkLineIsPageFoot.AutoSize = True
        Me.chkLineIsPageFoot.Location = New System.Drawing.Point(34, 202)
        Me.chkLineIsPageFoot.Name = "chkLineIsPageFoot"
        Me.chkLineIsPageFoot.Size = New System.Drawing.Size(66, 16)
        Me.chkLineIsPageFoot.TabIndex = 4
        Me.chkLineIsPageFoot.Text = "改ページ"
        Me.chkLineIsPageFoot.UseVisualStyleBackColor = True
        '
        'chkLineIsPageHead
        '
        Me.chkLineIsPageHead.AutoSize = True
        Me.chkLineIsPageHead.Location = New System.Drawing.Point(34, 54)
        Me.chkLineIsPageHead.Name = "chkLineIsPageHead"
        Me.chkLineIsPageHead.Size = New System.Drawing.Size(72, 16)
        Me.chkLineIsPageHead.TabIndex = 3
        Me.chkLineIsPageHead.Text = "先頭改頁"
        Me.chkLineIsPageHead.UseVisualStyleBackColor = True
        '
        'chkLineIsAddCr
        '
        Me.chkLineIsAddCr.AutoSize = True
        Me.chkLineIsAddCr.Location = New System.Drawing.Point(34, 164)
        Me.chkLineIsAddCr.Name = "chkLineIsAddCr"
        Me.chkLineIsAddCr.Size = New System.Drawing.Size(72, 16)
        Me.chkLineIsAddCr.TabIndex = 2
        Me.chkLineIsAddCr.Text = "追加改行"
        Me.chkLineIsAddCr.UseVisualStyleBackColor = True
        '
        'chkLineIsFoot
        '
        Me.chkLineIsFoot.AutoSize = True
        Me.chkLineIsFoot.Location = New System.Drawing.Point(12, 184)
        Me.chkLineIsFoot.Name = "chkLineIsFoot"
        Me.chkLineIsFoot.Size = New System.Drawing.Size(48, 16)
        Me.chkLineIsFoot.TabIndex = 1
        Me.chkLineIsFoot.Text = "改行"
        Me.chkLineIsFoot.UseVisualStyleBackColor = True
        '
        'chkLineIsHead
        '
        Me.chkLineIsHead.AutoSize = True
        Me.chkLineIsHead.Location = New System.Drawing.Point(12, 75)
        Me.chkLineIsHead.Name = "chkLineIsHead"
        Me.chkLineIsHead.Size = New System.Drawing.Size(72, 16)
        Me.chkLineIsHead.TabIndex = 0
        Me.chkLineIsHead.Text = "先頭改行"
        Me.chkLineIsHead.UseVisualStyleBackColor = True
        '
        'TabPage_Text
        '
        Me.TabPage_Text.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage_Text.Location = New System.Drawing.Point(4, 104)
        Me.TabPage_Text.Name = "TabPage_Text"
        Me.TabPage_Text.Size = New System.Drawing.Size(122, 403)
        Me.TabPage_Text.TabIndex = 3
        Me.TabPage_Text.Text = "文字編集"
        Me.TabPage_Text.UseVisualStyleBackColor = True
        '
        'pnlPage
        '
        Me.pnlPage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPage.Controls.Add(Me.chkBW)
        Me.pnlPage.Controls.Add(Me.btnPage_Line)
        Me.pnlPage.Controls.Add(Me.btnPage_Group)
        Me.pnlPage.Controls.Add(Me.btnPage_Page)
        Me.pnlPage.Controls.Add(Me.chkGrid)
        Me.pnlPage.Location = New System.Drawing.Point(0, 0)
        Me.pnlPage.Name = "pnlPage"
        Me.pnlPage.Size = New System.Drawing.Size(130, 95)
        Me.pnlPage.TabIndex = 29
        '
        'chkBW
        '
        Me.chkBW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkBW.AutoSize = True
        Me.chkBW.Enabled = False
        Me.chkBW.Location = New System.Drawing.Point(65, 4)
        Me.chkBW.Name = "chkBW"
        Me.chkBW.Size = New System.Drawing.Size(58, 16)
        Me.chkBW.TabIndex = 32
        Me.chkBW.Text = "モノクロ"
        Me.chkBW.UseVisualStyleBackColor = True
        '
        'btnPage_Line
        '
        Me.btnPage_Line.Enabled = False
        Me.btnPage_Line.Image = My.Resources.Resources.timeline_marker
        Me.btnPage_Line.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPage_Line.Location = New System.Drawing.Point(4, 69)
        Me.btnPage_Line.Name = "btnPage_Line"
        Me.btnPage_Line.Size = New System.Drawing.Size(123, 24)
        Me.btnPage_Line.TabIndex = 31
        Me.btnPage_Line.Text = "行編集　　　"
        Me.btnPage_Line.UseVisualStyleBackColor = True
        '
        'btnPage_Group
        '
        Me.btnPage_Group.Enabled = False
        Me.btnPage_Group.Image = My.Resources.Resources.shape_group
        Me.btnPage_Group.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPage_Group.Location = New System.Drawing.Point(4, 45)
        Me.btnPage_Group.Name = "btnPage_Group"
        Me.btnPage_Group.Size = New System.Drawing.Size(123, 24)
        Me.btnPage_Group.TabIndex = 30
        Me.btnPage_Group.Text = "グループ編集"
        Me.btnPage_Group.UseVisualStyleBackColor = True
        '
        'btnPage_Page
        '
        Me.btnPage_Page.Enabled = False
        Me.btnPage_Page.Image = My.Resources.Resources.page_edit
        Me.btnPage_Page.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPage_Page.Location = New System.Drawing.Point(3, 21)
        Me.btnPage_Page.Name = "btnPage_Page"
        Me.btnPage_Page.Size = New System.Drawing.Size(123, 24)
        Me.btnPage_Page.TabIndex = 29
        Me.btnPage_Page.Text = "ページ編集　"
        Me.btnPage_Page.UseVisualStyleBackColor = True
        '
        'chkGrid
        '
        Me.chkGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkGrid.AutoSize = True
        Me.chkGrid.Enabled = False
        Me.chkGrid.Location = New System.Drawing.Point(7, 4)
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.Size = New System.Drawing.Size(56, 16)
        Me.chkGrid.TabIndex = 28
        Me.chkGrid.Text = "グリッド"
        Me.chkGrid.UseVisualStyleBackColor = True
        '
        'pnlView
        '
        Me.pnlView.AllowDrop = True
        Me.pnlView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlView.Controls.Add(Me.labMessage)
        Me.pnlView.Controls.Add(Me.picView)
        Me.pnlView.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlView.Location = New System.Drawing.Point(0, 0)
        Me.pnlView.Name = "pnlView"
        Me.pnlView.Size = New System.Drawing.Size(402, 566)
        Me.pnlView.TabIndex = 0
        '
        'labMessage
        '
        Me.labMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labMessage.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.labMessage.ForeColor = System.Drawing.Color.Red
        Me.labMessage.Location = New System.Drawing.Point(115, 268)
        Me.labMessage.Name = "labMessage"
        Me.labMessage.Size = New System.Drawing.Size(190, 39)
        Me.labMessage.TabIndex = 2
        Me.labMessage.Text = "labMessage"
        Me.labMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labMessage.Visible = False
        '
        'picView
        '
        Me.picView.Location = New System.Drawing.Point(81, 52)
        Me.picView.Name = "picView"
        Me.picView.Size = New System.Drawing.Size(173, 157)
        Me.picView.TabIndex = 4
        Me.picView.TabStop = False
        '
        'btnStop
        '
        Me.btnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStop.Enabled = False
        Me.btnStop.Location = New System.Drawing.Point(748, 638)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(45, 20)
        Me.btnStop.TabIndex = 15
        Me.btnStop.Text = "停止"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(99, 641)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(647, 15)
        Me.ProgressBar1.TabIndex = 14
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 637)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(814, 22)
        Me.StatusStrip1.TabIndex = 13
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(96, 17)
        '
        'cmbNombreMode
        '
        Me.cmbNombreMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNombreMode.FormattingEnabled = True
        Me.cmbNombreMode.Items.AddRange(New Object() {"ﾉﾝﾌﾞﾙ中央下", "ﾉﾝﾌﾞﾙ左右下", "ﾉﾝﾌﾞﾙ左右上"})
        Me.cmbNombreMode.Location = New System.Drawing.Point(2, 46)
        Me.cmbNombreMode.Name = "cmbNombreMode"
        Me.cmbNombreMode.Size = New System.Drawing.Size(96, 20)
        Me.cmbNombreMode.TabIndex = 27
        '
        'cmbScanMode
        '
        Me.cmbScanMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScanMode.Enabled = False
        Me.cmbScanMode.FormattingEnabled = True
        Me.cmbScanMode.Items.AddRange(New Object() {"右綴じ本", "左綴じ本"})
        Me.cmbScanMode.Location = New System.Drawing.Point(2, 25)
        Me.cmbScanMode.Name = "cmbScanMode"
        Me.cmbScanMode.Size = New System.Drawing.Size(96, 20)
        Me.cmbScanMode.TabIndex = 28
        '
        'btnInputArc
        '
        Me.btnInputArc.AllowDrop = True
        Me.btnInputArc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInputArc.Location = New System.Drawing.Point(604, 26)
        Me.btnInputArc.Name = "btnInputArc"
        Me.btnInputArc.Size = New System.Drawing.Size(69, 20)
        Me.btnInputArc.TabIndex = 29
        Me.btnInputArc.TabStop = False
        Me.btnInputArc.Text = "圧縮ﾌｧｲﾙ"
        Me.btnInputArc.UseVisualStyleBackColor = True
        '
        'btnConv
        '
        Me.btnConv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConv.Enabled = False
        Me.btnConv.Image = My.Resources.Resources.picture_go
        Me.btnConv.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnConv.Location = New System.Drawing.Point(744, 26)
        Me.btnConv.Name = "btnConv"
        Me.btnConv.Size = New System.Drawing.Size(64, 41)
        Me.btnConv.TabIndex = 11
        Me.btnConv.TabStop = False
        Me.btnConv.Text = "再配置"
        Me.btnConv.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnConv.UseVisualStyleBackColor = True
        '
        'frmMetilMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(814, 659)
        Me.Controls.Add(Me.btnInputArc)
        Me.Controls.Add(Me.cmbScanMode)
        Me.Controls.Add(Me.cmbNombreMode)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnConv)
        Me.Controls.Add(Me.btnOutput)
        Me.Controls.Add(Me.labOutput)
        Me.Controls.Add(Me.labInput)
        Me.Controls.Add(Me.btnInput)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(822, 693)
        Me.Name = "frmMetilMain"
        Me.Text = "MeTilTran"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.gridDir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.tabEditMode.ResumeLayout(False)
        Me.TabPage_Page.ResumeLayout(False)
        Me.TabPage_Page.PerformLayout()
        Me.grpPage_Level.ResumeLayout(False)
        Me.grpPage_Level.PerformLayout()
        CType(Me.numLevelMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLevelHalf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLevelMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPageAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPageType.ResumeLayout(False)
        Me.grpPageType.PerformLayout()
        Me.TabPage_Group.ResumeLayout(False)
        Me.TabPage_Group.PerformLayout()
        CType(Me.numGroupH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGroupW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGroupY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGroupX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGroupType.ResumeLayout(False)
        Me.grpGroupType.PerformLayout()
        Me.TabPage_Line.ResumeLayout(False)
        Me.TabPage_Line.PerformLayout()
        Me.grpLine.ResumeLayout(False)
        Me.grpLine.PerformLayout()
        Me.pnlPage.ResumeLayout(False)
        Me.pnlPage.PerformLayout()
        Me.pnlView.ResumeLayout(False)
        CType(Me.picView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
