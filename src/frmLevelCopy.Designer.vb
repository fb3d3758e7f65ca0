<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLevelCopy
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnConv = New System.Windows.Forms.Button
        Me.numLevelMax = New System.Windows.Forms.NumericUpDown
        Me.numLevelHalf = New System.Windows.Forms.NumericUpDown
        Me.numLevelMin = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbPageType = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmbPageMode = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbEnd = New System.Windows.Forms.ComboBox
        Me.cmbStart = New System.Windows.Forms.ComboBox
        Me.radSelect = New System.Windows.Forms.RadioButton
        Me.radAll = New System.Windows.Forms.RadioButton
        CType(Me.numLevelMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLevelHalf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLevelMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(297, 79)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 28)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "閉じる"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnConv
        '
        Me.btnConv.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnConv.Location = New System.Drawing.Point(297, 45)
        Me.btnConv.Name = "btnConv"
        Me.btnConv.Size = New System.Drawing.Size(75, 28)
        Me.btnConv.TabIndex = 20
        Me.btnConv.Text = "コピー"
        Me.btnConv.UseVisualStyleBackColor = True
        '
        'numLevelMax
        '
        Me.numLevelMax.Location = New System.Drawing.Point(262, 10)
        Me.numLevelMax.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLevelMax.Name = "numLevelMax"
        Me.numLevelMax.Size = New System.Drawing.Size(48, 19)
        Me.numLevelMax.TabIndex = 52
        Me.numLevelMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLevelMax.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numLevelHalf
        '
        Me.numLevelHalf.Location = New System.Drawing.Point(159, 10)
        Me.numLevelHalf.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLevelHalf.Name = "numLevelHalf"
        Me.numLevelHalf.Size = New System.Drawing.Size(48, 19)
        Me.numLevelHalf.TabIndex = 51
        Me.numLevelHalf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLevelHalf.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numLevelMin
        '
        Me.numLevelMin.Location = New System.Drawing.Point(59, 10)
        Me.numLevelMin.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLevelMin.Name = "numLevelMin"
        Me.numLevelMin.Size = New System.Drawing.Size(48, 19)
        Me.numLevelMin.TabIndex = 50
        Me.numLevelMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(215, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 12)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "白レベル"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(112, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 12)
        Me.Label8.TabIndex = 48
        Me.Label8.Text = "灰レベル"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 12)
        Me.Label7.TabIndex = 47
        Me.Label7.Text = "黒レベル"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 176)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(360, 10)
        Me.ProgressBar1.TabIndex = 55
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbPageType)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.cmbPageMode)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmbEnd)
        Me.GroupBox1.Controls.Add(Me.cmbStart)
        Me.GroupBox1.Controls.Add(Me.radSelect)
        Me.GroupBox1.Controls.Add(Me.radAll)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 39)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(273, 129)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "コピーする範囲"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(140, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "種別"
        '
        'cmbPageType
        '
        Me.cmbPageType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPageType.FormattingEnabled = True
        Me.cmbPageType.Items.AddRange(New Object() {"全体", "漫画", "カラー漫画", "縦書", "横書", "不明"})
        Me.cmbPageType.Location = New System.Drawing.Point(175, 96)
        Me.cmbPageType.Name = "cmbPageType"
        Me.cmbPageType.Size = New System.Drawing.Size(87, 20)
        Me.cmbPageType.TabIndex = 15
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 99)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "奇偶"
        '
        'cmbPageMode
        '
        Me.cmbPageMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPageMode.FormattingEnabled = True
        Me.cmbPageMode.Items.AddRange(New Object() {"全体", "偶数ページ", "奇数ページ"})
        Me.cmbPageMode.Location = New System.Drawing.Point(43, 96)
        Me.cmbPageMode.Name = "cmbPageMode"
        Me.cmbPageMode.Size = New System.Drawing.Size(87, 20)
        Me.cmbPageMode.TabIndex = 13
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
        'frmLevelCopy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 194)
        Me.ControlBox = False
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.numLevelMax)
        Me.Controls.Add(Me.numLevelHalf)
        Me.Controls.Add(Me.numLevelMin)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnConv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLevelCopy"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "レベル調整値をコピー"
        CType(Me.numLevelMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLevelHalf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLevelMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnConv As System.Windows.Forms.Button
    Friend WithEvents numLevelMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLevelHalf As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLevelMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbPageType As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbPageMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbEnd As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStart As System.Windows.Forms.ComboBox
    Friend WithEvents radSelect As System.Windows.Forms.RadioButton
    Friend WithEvents radAll As System.Windows.Forms.RadioButton
End Class
