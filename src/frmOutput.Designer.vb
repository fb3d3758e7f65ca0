<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutput
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbEnd = New System.Windows.Forms.ComboBox
        Me.cmbStart = New System.Windows.Forms.ComboBox
        Me.radSelect = New System.Windows.Forms.RadioButton
        Me.radAll = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmbRuler = New System.Windows.Forms.ComboBox
        Me.chkPicBind = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmbRotateFlipType = New System.Windows.Forms.ComboBox
        Me.chkRevese = New System.Windows.Forms.CheckBox
        Me.chkMemo = New System.Windows.Forms.CheckBox
        Me.btnDocInfo = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmdGray = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmbDither = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbZoom = New System.Windows.Forms.ComboBox
        Me.numQuality = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbDepth = New System.Windows.Forms.ComboBox
        Me.numWitdh = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.numHeight = New System.Windows.Forms.NumericUpDown
        Me.cmbMime = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnStop = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnConv = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.chkSplitDoc = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWitdh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmbEnd)
        Me.GroupBox1.Controls.Add(Me.cmbStart)
        Me.GroupBox1.Controls.Add(Me.radSelect)
        Me.GroupBox1.Controls.Add(Me.radAll)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(273, 101)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "適用範囲"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "終了"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "開始"
        '
        'cmbEnd
        '
        Me.cmbEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEnd.FormattingEnabled = True
        Me.cmbEnd.Location = New System.Drawing.Point(43, 70)
        Me.cmbEnd.Name = "cmbEnd"
        Me.cmbEnd.Size = New System.Drawing.Size(219, 20)
        Me.cmbEnd.TabIndex = 12
        '
        'cmbStart
        '
        Me.cmbStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStart.FormattingEnabled = True
        Me.cmbStart.Location = New System.Drawing.Point(43, 44)
        Me.cmbStart.Name = "cmbStart"
        Me.cmbStart.Size = New System.Drawing.Size(219, 20)
        Me.cmbStart.TabIndex = 10
        '
        'radSelect
        '
        Me.radSelect.AutoSize = True
        Me.radSelect.Location = New System.Drawing.Point(85, 18)
        Me.radSelect.Name = "radSelect"
        Me.radSelect.Size = New System.Drawing.Size(77, 16)
        Me.radSelect.TabIndex = 8
        Me.radSelect.Text = "ページ範囲"
        Me.radSelect.UseVisualStyleBackColor = True
        '
        'radAll
        '
        Me.radAll.AutoSize = True
        Me.radAll.Checked = True
        Me.radAll.Location = New System.Drawing.Point(14, 18)
        Me.radAll.Name = "radAll"
        Me.radAll.Size = New System.Drawing.Size(65, 16)
        Me.radAll.TabIndex = 7
        Me.radAll.TabStop = True
        Me.radAll.Text = "全ページ"
        Me.radAll.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.cmbRuler)
        Me.GroupBox2.Controls.Add(Me.chkPicBind)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.cmbRotateFlipType)
        Me.GroupBox2.Controls.Add(Me.chkRevese)
        Me.GroupBox2.Controls.Add(Me.chkMemo)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 238)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 75)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "オプション"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(18, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(67, 12)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "ルーラー配置"
        '
        'cmbRuler
        '
        Me.cmbRuler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRuler.FormattingEnabled = True
        Me.cmbRuler.Items.AddRange(New Object() {"なし", "上棒", "下棒", "上角", "下角"})
        Me.cmbRuler.Location = New System.Drawing.Point(89, 44)
        Me.cmbRuler.Name = "cmbRuler"
        Me.cmbRuler.Size = New System.Drawing.Size(84, 20)
        Me.cmbRuler.TabIndex = 45
        '
        'chkPicBind
        '
        Me.chkPicBind.AutoSize = True
        Me.chkPicBind.Location = New System.Drawing.Point(192, 20)
        Me.chkPicBind.Name = "chkPicBind"
        Me.chkPicBind.Size = New System.Drawing.Size(81, 16)
        Me.chkPicBind.TabIndex = 44
        Me.chkPicBind.Text = "見開き結合"
        Me.chkPicBind.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 12)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "自動挿絵回転"
        '
        'cmbRotateFlipType
        '
        Me.cmbRotateFlipType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRotateFlipType.FormattingEnabled = True
        Me.cmbRotateFlipType.Items.AddRange(New Object() {"なし", "時計回り", "反時計回り"})
        Me.cmbRotateFlipType.Location = New System.Drawing.Point(89, 18)
        Me.cmbRotateFlipType.Name = "cmbRotateFlipType"
        Me.cmbRotateFlipType.Size = New System.Drawing.Size(84, 20)
        Me.cmbRotateFlipType.TabIndex = 42
        '
        'chkRevese
        '
        Me.chkRevese.AutoSize = True
        Me.chkRevese.Location = New System.Drawing.Point(274, 20)
        Me.chkRevese.Name = "chkRevese"
        Me.chkRevese.Size = New System.Drawing.Size(72, 16)
        Me.chkRevese.TabIndex = 21
        Me.chkRevese.Text = "連番反転"
        Me.chkRevese.UseVisualStyleBackColor = True
        '
        'chkMemo
        '
        Me.chkMemo.AutoSize = True
        Me.chkMemo.Location = New System.Drawing.Point(192, 46)
        Me.chkMemo.Name = "chkMemo"
        Me.chkMemo.Size = New System.Drawing.Size(130, 16)
        Me.chkMemo.TabIndex = 17
        Me.chkMemo.Text = "ファイル名にしおり付加"
        Me.chkMemo.UseVisualStyleBackColor = True
        '
        'btnDocInfo
        '
        Me.btnDocInfo.Enabled = False
        Me.btnDocInfo.Location = New System.Drawing.Point(150, 16)
        Me.btnDocInfo.Name = "btnDocInfo"
        Me.btnDocInfo.Size = New System.Drawing.Size(75, 23)
        Me.btnDocInfo.TabIndex = 44
        Me.btnDocInfo.Text = "文書詳細"
        Me.btnDocInfo.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(187, 100)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 12)
        Me.Label14.TabIndex = 47
        Me.Label14.Text = "グレースケール"
        '
        'cmdGray
        '
        Me.cmdGray.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmdGray.FormattingEnabled = True
        Me.cmdGray.Items.AddRange(New Object() {"Rチャンネル", "Gチャンネル", "Bチャンネル", "心理物理量"})
        Me.cmdGray.Location = New System.Drawing.Point(261, 95)
        Me.cmdGray.Name = "cmdGray"
        Me.cmdGray.Size = New System.Drawing.Size(91, 20)
        Me.cmdGray.TabIndex = 48
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(33, 100)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 12)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "ディザ"
        '
        'cmbDither
        '
        Me.cmbDither.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDither.FormattingEnabled = True
        Me.cmbDither.Items.AddRange(New Object() {"ディザなし", "パターンディザ", "誤差分散"})
        Me.cmbDither.Location = New System.Drawing.Point(68, 95)
        Me.cmbDither.Name = "cmbDither"
        Me.cmbDither.Size = New System.Drawing.Size(91, 20)
        Me.cmbDither.TabIndex = 37
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(128, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "%"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 12)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "文字サイズ"
        '
        'cmbZoom
        '
        Me.cmbZoom.FormattingEnabled = True
        Me.cmbZoom.Items.AddRange(New Object() {"25", "50", "75", "100"})
        Me.cmbZoom.Location = New System.Drawing.Point(68, 69)
        Me.cmbZoom.Name = "cmbZoom"
        Me.cmbZoom.Size = New System.Drawing.Size(58, 20)
        Me.cmbZoom.TabIndex = 19
        Me.cmbZoom.Text = "100"
        '
        'numQuality
        '
        Me.numQuality.Location = New System.Drawing.Point(302, 44)
        Me.numQuality.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numQuality.Name = "numQuality"
        Me.numQuality.Size = New System.Drawing.Size(50, 19)
        Me.numQuality.TabIndex = 16
        Me.numQuality.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numQuality.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(255, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 12)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "クオリティ"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(196, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 12)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "色深度"
        '
        'cmbDepth
        '
        Me.cmbDepth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDepth.FormattingEnabled = True
        Me.cmbDepth.Items.AddRange(New Object() {"24bit (フルカラー)", "8bit (256諧調)", "4bit (16諧調)", "2bit (4諧調)", "1bit (2諧調)"})
        Me.cmbDepth.Location = New System.Drawing.Point(240, 69)
        Me.cmbDepth.Name = "cmbDepth"
        Me.cmbDepth.Size = New System.Drawing.Size(112, 20)
        Me.cmbDepth.TabIndex = 14
        '
        'numWitdh
        '
        Me.numWitdh.Location = New System.Drawing.Point(68, 44)
        Me.numWitdh.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numWitdh.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numWitdh.Name = "numWitdh"
        Me.numWitdh.Size = New System.Drawing.Size(50, 19)
        Me.numWitdh.TabIndex = 3
        Me.numWitdh.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numWitdh.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "画像形式"
        '
        'numHeight
        '
        Me.numHeight.Location = New System.Drawing.Point(179, 44)
        Me.numHeight.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numHeight.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numHeight.Name = "numHeight"
        Me.numHeight.Size = New System.Drawing.Size(50, 19)
        Me.numHeight.TabIndex = 5
        Me.numHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numHeight.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'cmbMime
        '
        Me.cmbMime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMime.FormattingEnabled = True
        Me.cmbMime.Items.AddRange(New Object() {"JPEG", "PNG", "BMP", "GIF", "TIFF", "PDF", "LRF", "Lha", "Zip", "複合"})
        Me.cmbMime.Location = New System.Drawing.Point(68, 18)
        Me.cmbMime.Name = "cmbMime"
        Me.cmbMime.Size = New System.Drawing.Size(74, 20)
        Me.cmbMime.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "出力幅"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(128, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "出力高さ"
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.Location = New System.Drawing.Point(334, 320)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(45, 20)
        Me.btnStop.TabIndex = 16
        Me.btnStop.Text = "停止"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(9, 323)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(323, 15)
        Me.ProgressBar1.TabIndex = 15
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(305, 57)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 28)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "閉じる"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnConv
        '
        Me.btnConv.Image = My.Resources.Resources.picture_go
        Me.btnConv.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnConv.Location = New System.Drawing.Point(305, 12)
        Me.btnConv.Name = "btnConv"
        Me.btnConv.Size = New System.Drawing.Size(75, 41)
        Me.btnConv.TabIndex = 17
        Me.btnConv.Text = "変換"
        Me.btnConv.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnConv.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(366, 333)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(22, 14)
        Me.Label10.TabIndex = 19
        '
        'chkSplitDoc
        '
        Me.chkSplitDoc.Location = New System.Drawing.Point(273, 20)
        Me.chkSplitDoc.Name = "chkSplitDoc"
        Me.chkSplitDoc.Size = New System.Drawing.Size(85, 16)
        Me.chkSplitDoc.TabIndex = 30
        Me.chkSplitDoc.Text = "ページ分割"
        Me.chkSplitDoc.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.btnDocInfo)
        Me.GroupBox3.Controls.Add(Me.cmdGray)
        Me.GroupBox3.Controls.Add(Me.chkSplitDoc)
        Me.GroupBox3.Controls.Add(Me.cmbMime)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.numWitdh)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.cmbZoom)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.numHeight)
        Me.GroupBox3.Controls.Add(Me.cmbDither)
        Me.GroupBox3.Controls.Add(Me.numQuality)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.cmbDepth)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 110)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(368, 124)
        Me.GroupBox3.TabIndex = 31
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "出力設定"
        '
        'frmOutput
        '
        Me.AcceptButton = Me.btnConv
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(390, 349)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnConv)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOutput"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "再配置"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.numQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWitdh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbEnd As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStart As System.Windows.Forms.ComboBox
    Friend WithEvents radSelect As System.Windows.Forms.RadioButton
    Friend WithEvents radAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents numQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbDepth As System.Windows.Forms.ComboBox
    Friend WithEvents numWitdh As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbMime As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnConv As System.Windows.Forms.Button
    Friend WithEvents chkMemo As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbZoom As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkRevese As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbDither As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbRotateFlipType As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkPicBind As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbRuler As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdGray As System.Windows.Forms.ComboBox
    Friend WithEvents btnDocInfo As System.Windows.Forms.Button
    Friend WithEvents chkSplitDoc As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
End Class
