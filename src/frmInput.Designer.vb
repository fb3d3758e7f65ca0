<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInput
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
        Me.cmbNombreMode = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.labInput = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnRead = New System.Windows.Forms.Button
        Me.chkRelocation = New System.Windows.Forms.CheckBox
        Me.labArcMode = New System.Windows.Forms.Label
        Me.cmbScanMode = New System.Windows.Forms.ComboBox
        Me.cmbMelt = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkRev = New System.Windows.Forms.CheckBox
        Me.chkAutoLevel = New System.Windows.Forms.CheckBox
        Me.numLevelMax = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.numLevelMin = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbCH = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.numLevelMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLevelMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbNombreMode
        '
        Me.cmbNombreMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNombreMode.FormattingEnabled = True
        Me.cmbNombreMode.Items.AddRange(New Object() {"ﾉﾝﾌﾞﾙ中央下", "ﾉﾝﾌﾞﾙ左右下", "ﾉﾝﾌﾞﾙ左右上"})
        Me.cmbNombreMode.Location = New System.Drawing.Point(79, 62)
        Me.cmbNombreMode.Name = "cmbNombreMode"
        Me.cmbNombreMode.Size = New System.Drawing.Size(96, 20)
        Me.cmbNombreMode.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 12)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "綴じ方向"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "ノンブル"
        '
        'labInput
        '
        Me.labInput.AllowDrop = True
        Me.labInput.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labInput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.labInput.Location = New System.Drawing.Point(79, 9)
        Me.labInput.Name = "labInput"
        Me.labInput.Size = New System.Drawing.Size(351, 18)
        Me.labInput.TabIndex = 15
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(439, 54)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 28)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnRead
        '
        Me.btnRead.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnRead.Image = Global.MeTilTran.My.Resources.Resources.folder_go
        Me.btnRead.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRead.Location = New System.Drawing.Point(439, 9)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(75, 41)
        Me.btnRead.TabIndex = 19
        Me.btnRead.Text = "読み込み"
        Me.btnRead.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRead.UseVisualStyleBackColor = True
        '
        'chkRelocation
        '
        Me.chkRelocation.AutoSize = True
        Me.chkRelocation.Location = New System.Drawing.Point(314, 177)
        Me.chkRelocation.Name = "chkRelocation"
        Me.chkRelocation.Size = New System.Drawing.Size(196, 16)
        Me.chkRelocation.TabIndex = 33
        Me.chkRelocation.Text = "読み込み完了後、すぐに再配置する"
        Me.chkRelocation.UseVisualStyleBackColor = True
        '
        'labArcMode
        '
        Me.labArcMode.AutoSize = True
        Me.labArcMode.Location = New System.Drawing.Point(9, 10)
        Me.labArcMode.Name = "labArcMode"
        Me.labArcMode.Size = New System.Drawing.Size(64, 12)
        Me.labArcMode.TabIndex = 34
        Me.labArcMode.Text = "入力フォルダ"
        '
        'cmbScanMode
        '
        Me.cmbScanMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScanMode.Enabled = False
        Me.cmbScanMode.FormattingEnabled = True
        Me.cmbScanMode.Items.AddRange(New Object() {"右綴じ本", "左綴じ本"})
        Me.cmbScanMode.Location = New System.Drawing.Point(79, 35)
        Me.cmbScanMode.Name = "cmbScanMode"
        Me.cmbScanMode.Size = New System.Drawing.Size(96, 20)
        Me.cmbScanMode.TabIndex = 35
        '
        'cmbMelt
        '
        Me.cmbMelt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMelt.FormattingEnabled = True
        Me.cmbMelt.Items.AddRange(New Object() {"1.00", "1.25", "1.50", "1.75", "2.00"})
        Me.cmbMelt.Location = New System.Drawing.Point(331, 38)
        Me.cmbMelt.Name = "cmbMelt"
        Me.cmbMelt.Size = New System.Drawing.Size(74, 20)
        Me.cmbMelt.TabIndex = 37
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(185, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(143, 12)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "グループ融合割合 文字幅×"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkRev)
        Me.GroupBox1.Controls.Add(Me.chkAutoLevel)
        Me.GroupBox1.Controls.Add(Me.numLevelMax)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.numLevelMin)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmbCH)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 95)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(379, 73)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "画像処理パラメタ"
        '
        'chkRev
        '
        Me.chkRev.AutoSize = True
        Me.chkRev.Location = New System.Drawing.Point(289, 46)
        Me.chkRev.Name = "chkRev"
        Me.chkRev.Size = New System.Drawing.Size(82, 16)
        Me.chkRev.TabIndex = 49
        Me.chkRev.Text = "モノクロ反転"
        Me.chkRev.UseVisualStyleBackColor = True
        '
        'chkAutoLevel
        '
        Me.chkAutoLevel.AutoSize = True
        Me.chkAutoLevel.Location = New System.Drawing.Point(183, 46)
        Me.chkAutoLevel.Name = "chkAutoLevel"
        Me.chkAutoLevel.Size = New System.Drawing.Size(101, 16)
        Me.chkAutoLevel.TabIndex = 48
        Me.chkAutoLevel.Text = "自動レベル調整"
        Me.chkAutoLevel.UseVisualStyleBackColor = True
        '
        'numLevelMax
        '
        Me.numLevelMax.Location = New System.Drawing.Point(289, 18)
        Me.numLevelMax.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLevelMax.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numLevelMax.Name = "numLevelMax"
        Me.numLevelMax.Size = New System.Drawing.Size(48, 19)
        Me.numLevelMax.TabIndex = 47
        Me.numLevelMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLevelMax.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(181, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 12)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "モノクロしきい値上限"
        '
        'numLevelMin
        '
        Me.numLevelMin.Location = New System.Drawing.Point(120, 18)
        Me.numLevelMin.Maximum = New Decimal(New Integer() {253, 0, 0, 0})
        Me.numLevelMin.Name = "numLevelMin"
        Me.numLevelMin.Size = New System.Drawing.Size(48, 19)
        Me.numLevelMin.TabIndex = 45
        Me.numLevelMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 12)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "モノクロしきい値下限"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 12)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "モノクロ評価CH"
        '
        'cmbCH
        '
        Me.cmbCH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCH.FormattingEnabled = True
        Me.cmbCH.Items.AddRange(New Object() {"R", "G", "B"})
        Me.cmbCH.Location = New System.Drawing.Point(97, 44)
        Me.cmbCH.Name = "cmbCH"
        Me.cmbCH.Size = New System.Drawing.Size(71, 20)
        Me.cmbCH.TabIndex = 15
        '
        'frmInput
        '
        Me.AcceptButton = Me.btnRead
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(522, 204)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmbMelt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbScanMode)
        Me.Controls.Add(Me.labArcMode)
        Me.Controls.Add(Me.chkRelocation)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.labInput)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbNombreMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInput"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "入力設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numLevelMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLevelMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbNombreMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents labInput As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents chkRelocation As System.Windows.Forms.CheckBox
    Friend WithEvents labArcMode As System.Windows.Forms.Label
    Friend WithEvents cmbScanMode As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMelt As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbCH As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numLevelMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numLevelMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAutoLevel As System.Windows.Forms.CheckBox
    Friend WithEvents chkRev As System.Windows.Forms.CheckBox

End Class
