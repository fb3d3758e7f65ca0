<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWiz
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbZoom = New System.Windows.Forms.ComboBox()
        Me.numWitdh = New System.Windows.Forms.NumericUpDown()
        Me.numHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numLineCount = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numMojiCount = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.labGyo = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.labYohakuU = New System.Windows.Forms.Label()
        Me.labYohakuD = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.labYohakuL = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.labYohakuR = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnConv = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.labMojiWidth = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chk90 = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbWaitLR = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkPreview = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmbRuler = New System.Windows.Forms.ComboBox()
        CType(Me.numWitdh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLineCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMojiCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(151, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 12)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "文字サイズ"
        '
        'cmbZoom
        '
        Me.cmbZoom.FormattingEnabled = True
        Me.cmbZoom.Items.AddRange(New Object() {"25", "50", "75", "100"})
        Me.cmbZoom.Location = New System.Drawing.Point(212, 37)
        Me.cmbZoom.Name = "cmbZoom"
        Me.cmbZoom.Size = New System.Drawing.Size(58, 20)
        Me.cmbZoom.TabIndex = 25
        Me.cmbZoom.Text = "100"
        '
        'numWitdh
        '
        Me.numWitdh.Location = New System.Drawing.Point(75, 12)
        Me.numWitdh.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numWitdh.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numWitdh.Name = "numWitdh"
        Me.numWitdh.Size = New System.Drawing.Size(50, 19)
        Me.numWitdh.TabIndex = 21
        Me.numWitdh.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numWitdh.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'numHeight
        '
        Me.numHeight.Location = New System.Drawing.Point(186, 12)
        Me.numHeight.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numHeight.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numHeight.Name = "numHeight"
        Me.numHeight.Size = New System.Drawing.Size(50, 19)
        Me.numHeight.TabIndex = 23
        Me.numHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numHeight.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "出力幅"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(134, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 12)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "出力高さ"
        '
        'numLineCount
        '
        Me.numLineCount.Location = New System.Drawing.Point(73, 6)
        Me.numLineCount.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numLineCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLineCount.Name = "numLineCount"
        Me.numLineCount.Size = New System.Drawing.Size(50, 19)
        Me.numLineCount.TabIndex = 27
        Me.numLineCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLineCount.Value = New Decimal(New Integer() {99, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(41, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "行数"
        '
        'numMojiCount
        '
        Me.numMojiCount.Location = New System.Drawing.Point(138, 53)
        Me.numMojiCount.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numMojiCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMojiCount.Name = "numMojiCount"
        Me.numMojiCount.Size = New System.Drawing.Size(50, 19)
        Me.numMojiCount.TabIndex = 29
        Me.numMojiCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numMojiCount.Value = New Decimal(New Integer() {99, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(138, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "字数"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightGray
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.numMojiCount)
        Me.Panel1.Controls.Add(Me.numLineCount)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(73, 91)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(197, 137)
        Me.Panel1.TabIndex = 30
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.LightGray
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.labGyo)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Location = New System.Drawing.Point(39, 31)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(93, 85)
        Me.Panel2.TabIndex = 31
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(76, 58)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(11, 12)
        Me.Label12.TabIndex = 48
        Me.Label12.Text = "%"
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Location = New System.Drawing.Point(65, 8)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(12, 27)
        Me.Panel5.TabIndex = 43
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Location = New System.Drawing.Point(39, 8)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(12, 27)
        Me.Panel4.TabIndex = 42
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Location = New System.Drawing.Point(14, 8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(12, 27)
        Me.Panel3.TabIndex = 41
        '
        'labGyo
        '
        Me.labGyo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.labGyo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labGyo.Location = New System.Drawing.Point(21, 55)
        Me.labGyo.Name = "labGyo"
        Me.labGyo.Size = New System.Drawing.Size(52, 17)
        Me.labGyo.TabIndex = 40
        Me.labGyo.Text = "00"
        Me.labGyo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(21, 41)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 12)
        Me.Label15.TabIndex = 39
        Me.Label15.Text = "行間隔"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(128, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "上余白"
        '
        'labYohakuU
        '
        Me.labYohakuU.BackColor = System.Drawing.Color.WhiteSmoke
        Me.labYohakuU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labYohakuU.Location = New System.Drawing.Point(172, 71)
        Me.labYohakuU.Name = "labYohakuU"
        Me.labYohakuU.Size = New System.Drawing.Size(52, 17)
        Me.labYohakuU.TabIndex = 32
        Me.labYohakuU.Text = "00"
        Me.labYohakuU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labYohakuD
        '
        Me.labYohakuD.BackColor = System.Drawing.Color.WhiteSmoke
        Me.labYohakuD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labYohakuD.Location = New System.Drawing.Point(172, 231)
        Me.labYohakuD.Name = "labYohakuD"
        Me.labYohakuD.Size = New System.Drawing.Size(52, 17)
        Me.labYohakuD.TabIndex = 34
        Me.labYohakuD.Text = "00"
        Me.labYohakuD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(128, 234)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "下余白"
        '
        'labYohakuL
        '
        Me.labYohakuL.BackColor = System.Drawing.Color.WhiteSmoke
        Me.labYohakuL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labYohakuL.Location = New System.Drawing.Point(17, 159)
        Me.labYohakuL.Name = "labYohakuL"
        Me.labYohakuL.Size = New System.Drawing.Size(52, 17)
        Me.labYohakuL.TabIndex = 36
        Me.labYohakuL.Text = "00"
        Me.labYohakuL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(28, 144)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "左余白"
        '
        'labYohakuR
        '
        Me.labYohakuR.BackColor = System.Drawing.Color.WhiteSmoke
        Me.labYohakuR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labYohakuR.Location = New System.Drawing.Point(273, 159)
        Me.labYohakuR.Name = "labYohakuR"
        Me.labYohakuR.Size = New System.Drawing.Size(52, 17)
        Me.labYohakuR.TabIndex = 38
        Me.labYohakuR.Text = "00"
        Me.labYohakuR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(273, 144)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "右余白"
        '
        'btnApply
        '
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(287, 58)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 28)
        Me.btnApply.TabIndex = 40
        Me.btnApply.Text = "設定"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnConv
        '
        Me.btnConv.Image = My.Resources.Resources.picture_go
        Me.btnConv.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnConv.Location = New System.Drawing.Point(287, 9)
        Me.btnConv.Name = "btnConv"
        Me.btnConv.Size = New System.Drawing.Size(75, 45)
        Me.btnConv.TabIndex = 39
        Me.btnConv.Text = "計算"
        Me.btnConv.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnConv.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(287, 90)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 28)
        Me.btnCancel.TabIndex = 41
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'labMojiWidth
        '
        Me.labMojiWidth.BackColor = System.Drawing.Color.WhiteSmoke
        Me.labMojiWidth.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labMojiWidth.Location = New System.Drawing.Point(17, 110)
        Me.labMojiWidth.Name = "labMojiWidth"
        Me.labMojiWidth.Size = New System.Drawing.Size(52, 17)
        Me.labMojiWidth.TabIndex = 43
        Me.labMojiWidth.Text = "00"
        Me.labMojiWidth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(26, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "文字幅"
        '
        'chk90
        '
        Me.chk90.AutoSize = True
        Me.chk90.Checked = True
        Me.chk90.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk90.Location = New System.Drawing.Point(13, 263)
        Me.chk90.Name = "chk90"
        Me.chk90.Size = New System.Drawing.Size(237, 16)
        Me.chk90.TabIndex = 44
        Me.chk90.Text = "左余白と下余白を 75% にして遊びを持たせる"
        Me.chk90.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(276, 196)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 12)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "左右余白ウエイト"
        '
        'cmbWaitLR
        '
        Me.cmbWaitLR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWaitLR.FormattingEnabled = True
        Me.cmbWaitLR.Items.AddRange(New Object() {"25", "50", "100", "150", "200"})
        Me.cmbWaitLR.Location = New System.Drawing.Point(273, 211)
        Me.cmbWaitLR.Name = "cmbWaitLR"
        Me.cmbWaitLR.Size = New System.Drawing.Size(58, 20)
        Me.cmbWaitLR.TabIndex = 46
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(334, 216)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(11, 12)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "%"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(272, 42)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(11, 12)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "%"
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Checked = True
        Me.chkPreview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPreview.Location = New System.Drawing.Point(270, 263)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(92, 16)
        Me.chkPreview.TabIndex = 49
        Me.chkPreview.Text = "自動プレビュー"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 42)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(67, 12)
        Me.Label16.TabIndex = 51
        Me.Label16.Text = "ルーラー配置"
        '
        'cmbRuler
        '
        Me.cmbRuler.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRuler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRuler.FormattingEnabled = True
        Me.cmbRuler.Items.AddRange(New Object() {"なし", "上棒", "下棒", "上角", "下角"})
        Me.cmbRuler.Location = New System.Drawing.Point(76, 37)
        Me.cmbRuler.Name = "cmbRuler"
        Me.cmbRuler.Size = New System.Drawing.Size(69, 20)
        Me.cmbRuler.TabIndex = 50
        '
        'frmWiz
        '
        Me.AcceptButton = Me.btnConv
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(372, 291)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.cmbRuler)
        Me.Controls.Add(Me.chkPreview)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbWaitLR)
        Me.Controls.Add(Me.chk90)
        Me.Controls.Add(Me.labMojiWidth)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnConv)
        Me.Controls.Add(Me.labYohakuR)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.labYohakuL)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.labYohakuD)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.labYohakuU)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbZoom)
        Me.Controls.Add(Me.numWitdh)
        Me.Controls.Add(Me.numHeight)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWiz"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "配置設定ウイザード"
        CType(Me.numWitdh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLineCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMojiCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbZoom As System.Windows.Forms.ComboBox
    Friend WithEvents numWitdh As System.Windows.Forms.NumericUpDown
    Friend WithEvents numHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numLineCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numMojiCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents labYohakuU As System.Windows.Forms.Label
    Friend WithEvents labYohakuD As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents labYohakuL As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents labYohakuR As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents labGyo As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnConv As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents labMojiWidth As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents chk90 As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbWaitLR As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkPreview As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmbRuler As System.Windows.Forms.ComboBox
End Class
