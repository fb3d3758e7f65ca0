<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestView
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

	'Windows フォーム デザイナによって必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナによって必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.btnClose = New System.Windows.Forms.Button
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.cmbPage = New System.Windows.Forms.ComboBox
		Me.btnWiz = New System.Windows.Forms.Button
		Me.btnSetting = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'btnClose
		'
		Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnClose.Location = New System.Drawing.Point(1, 620)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(54, 23)
		Me.btnClose.TabIndex = 2
		Me.btnClose.TabStop = False
		Me.btnClose.Text = "閉じる"
		Me.btnClose.UseVisualStyleBackColor = True
		'
		'StatusStrip1
		'
		Me.StatusStrip1.Location = New System.Drawing.Point(0, 621)
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.Size = New System.Drawing.Size(818, 22)
		Me.StatusStrip1.TabIndex = 12
		Me.StatusStrip1.Text = "StatusStrip1"
		'
		'Panel1
		'
		Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel1.Location = New System.Drawing.Point(1, 1)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(814, 618)
		Me.Panel1.TabIndex = 1
		'
		'cmbPage
		'
		Me.cmbPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmbPage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbPage.FormattingEnabled = True
		Me.cmbPage.Items.AddRange(New Object() {"右綴じ本", "左綴じ本"})
		Me.cmbPage.Location = New System.Drawing.Point(59, 622)
		Me.cmbPage.Name = "cmbPage"
		Me.cmbPage.Size = New System.Drawing.Size(64, 20)
		Me.cmbPage.TabIndex = 0
		'
		'btnWiz
		'
		Me.btnWiz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnWiz.Image = My.Resources.Resources.icon_wand
		Me.btnWiz.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnWiz.Location = New System.Drawing.Point(198, 621)
		Me.btnWiz.Name = "btnWiz"
		Me.btnWiz.Size = New System.Drawing.Size(81, 22)
		Me.btnWiz.TabIndex = 50
		Me.btnWiz.TabStop = False
		Me.btnWiz.Text = "ウイザード"
		Me.btnWiz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.btnWiz.UseVisualStyleBackColor = True
		'
		'btnSetting
		'
		Me.btnSetting.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnSetting.Image = My.Resources.Resources.wrench
		Me.btnSetting.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnSetting.Location = New System.Drawing.Point(128, 621)
		Me.btnSetting.Name = "btnSetting"
		Me.btnSetting.Size = New System.Drawing.Size(67, 22)
		Me.btnSetting.TabIndex = 49
		Me.btnSetting.TabStop = False
		Me.btnSetting.Text = "設定　"
		Me.btnSetting.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.btnSetting.UseVisualStyleBackColor = True
		'
		'frmTestView
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(818, 643)
		Me.Controls.Add(Me.btnWiz)
		Me.Controls.Add(Me.btnSetting)
		Me.Controls.Add(Me.cmbPage)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.StatusStrip1)
		Me.Controls.Add(Me.Panel1)
		Me.MinimizeBox = False
		Me.Name = "frmTestView"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.Text = "再配置プレビュー"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents cmbPage As System.Windows.Forms.ComboBox
	Friend WithEvents btnSetting As System.Windows.Forms.Button
	Friend WithEvents btnWiz As System.Windows.Forms.Button
End Class
