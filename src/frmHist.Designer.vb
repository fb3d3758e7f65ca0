<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHist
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
        Me.pnlHist = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.numLevelMax = New System.Windows.Forms.NumericUpDown
        Me.numLevelHalf = New System.Windows.Forms.NumericUpDown
        Me.numLevelMin = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        CType(Me.numLevelMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLevelHalf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLevelMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlHist
        '
        Me.pnlHist.BackColor = System.Drawing.Color.White
        Me.pnlHist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHist.Location = New System.Drawing.Point(12, 12)
        Me.pnlHist.Name = "pnlHist"
        Me.pnlHist.Size = New System.Drawing.Size(267, 160)
        Me.pnlHist.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(300, 43)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 27)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(300, 12)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 27)
        Me.btnOk.TabIndex = 10
        Me.btnOk.Text = "設定"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'numLevelMax
        '
        Me.numLevelMax.Location = New System.Drawing.Point(332, 139)
        Me.numLevelMax.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLevelMax.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numLevelMax.Name = "numLevelMax"
        Me.numLevelMax.Size = New System.Drawing.Size(48, 19)
        Me.numLevelMax.TabIndex = 58
        Me.numLevelMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLevelMax.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'numLevelHalf
        '
        Me.numLevelHalf.Location = New System.Drawing.Point(332, 114)
        Me.numLevelHalf.Maximum = New Decimal(New Integer() {254, 0, 0, 0})
        Me.numLevelHalf.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLevelHalf.Name = "numLevelHalf"
        Me.numLevelHalf.Size = New System.Drawing.Size(48, 19)
        Me.numLevelHalf.TabIndex = 57
        Me.numLevelHalf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLevelHalf.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numLevelMin
        '
        Me.numLevelMin.Location = New System.Drawing.Point(332, 89)
        Me.numLevelMin.Maximum = New Decimal(New Integer() {253, 0, 0, 0})
        Me.numLevelMin.Name = "numLevelMin"
        Me.numLevelMin.Size = New System.Drawing.Size(48, 19)
        Me.numLevelMin.TabIndex = 56
        Me.numLevelMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(285, 142)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 12)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "白レベル"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(285, 117)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 12)
        Me.Label8.TabIndex = 54
        Me.Label8.Text = "灰レベル"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(285, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 12)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "黒レベル"
        '
        'frmHist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(393, 183)
        Me.ControlBox = False
        Me.Controls.Add(Me.numLevelMax)
        Me.Controls.Add(Me.numLevelHalf)
        Me.Controls.Add(Me.numLevelMin)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.pnlHist)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmHist"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ヒストグラム"
        CType(Me.numLevelMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLevelHalf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLevelMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlHist As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents numLevelMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLevelHalf As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLevelMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
