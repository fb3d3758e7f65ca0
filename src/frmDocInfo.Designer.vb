<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocInfo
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
        Me.btnTrimKakko = New System.Windows.Forms.Button
        Me.btnToYomi = New System.Windows.Forms.Button
        Me.btnToRoma = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.radVersion10 = New System.Windows.Forms.RadioButton
        Me.radVersion11 = New System.Windows.Forms.RadioButton
        Me.txtPage = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtProducer = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtCreationDate = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtCreator = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtLanguage = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtFreeText = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtClassification = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtCategory3 = New System.Windows.Forms.TextBox
        Me.txtCategory2 = New System.Windows.Forms.TextBox
        Me.txtCategory1 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtLabelReading = New System.Windows.Forms.TextBox
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtPublisherReading = New System.Windows.Forms.TextBox
        Me.txtPublisher = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtISBNValue = New System.Windows.Forms.TextBox
        Me.txtISBNPrintable = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtBookID = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtAuthorReading = New System.Windows.Forms.TextBox
        Me.txtAuthor = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtTitleReading = New System.Windows.Forms.TextBox
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTrimKakko
        '
        Me.btnTrimKakko.Location = New System.Drawing.Point(28, 232)
        Me.btnTrimKakko.Name = "btnTrimKakko"
        Me.btnTrimKakko.Size = New System.Drawing.Size(75, 23)
        Me.btnTrimKakko.TabIndex = 87
        Me.btnTrimKakko.Text = "括弧除去"
        Me.btnTrimKakko.UseVisualStyleBackColor = True
        '
        'btnToYomi
        '
        Me.btnToYomi.Location = New System.Drawing.Point(109, 232)
        Me.btnToYomi.Name = "btnToYomi"
        Me.btnToYomi.Size = New System.Drawing.Size(75, 23)
        Me.btnToYomi.TabIndex = 86
        Me.btnToYomi.Text = "読み変換"
        Me.btnToYomi.UseVisualStyleBackColor = True
        '
        'btnToRoma
        '
        Me.btnToRoma.Location = New System.Drawing.Point(192, 232)
        Me.btnToRoma.Name = "btnToRoma"
        Me.btnToRoma.Size = New System.Drawing.Size(84, 23)
        Me.btnToRoma.TabIndex = 56
        Me.btnToRoma.Text = "ローマ字変換"
        Me.btnToRoma.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(282, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 12)
        Me.Label9.TabIndex = 63
        Me.Label9.Text = "ISBN"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 187)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 12)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "フリガナ"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 145)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 12)
        Me.Label7.TabIndex = 52
        Me.Label7.Text = "フリガナ"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(8, 103)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(50, 12)
        Me.Label33.TabIndex = 48
        Me.Label33.Text = "フリガナ"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(8, 62)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(50, 12)
        Me.Label34.TabIndex = 44
        Me.Label34.Text = "フリガナ"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.radVersion10)
        Me.GroupBox4.Controls.Add(Me.radVersion11)
        Me.GroupBox4.Location = New System.Drawing.Point(14, 7)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(154, 40)
        Me.GroupBox4.TabIndex = 85
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "LRFバージョン"
        '
        'radVersion10
        '
        Me.radVersion10.AutoSize = True
        Me.radVersion10.Checked = True
        Me.radVersion10.Location = New System.Drawing.Point(18, 16)
        Me.radVersion10.Name = "radVersion10"
        Me.radVersion10.Size = New System.Drawing.Size(45, 16)
        Me.radVersion10.TabIndex = 0
        Me.radVersion10.TabStop = True
        Me.radVersion10.Text = "V1.0"
        Me.radVersion10.UseVisualStyleBackColor = True
        '
        'radVersion11
        '
        Me.radVersion11.AutoSize = True
        Me.radVersion11.Location = New System.Drawing.Point(81, 16)
        Me.radVersion11.Name = "radVersion11"
        Me.radVersion11.Size = New System.Drawing.Size(45, 16)
        Me.radVersion11.TabIndex = 1
        Me.radVersion11.Text = "V1.1"
        Me.radVersion11.UseVisualStyleBackColor = True
        '
        'txtPage
        '
        Me.txtPage.BackColor = System.Drawing.Color.Beige
        Me.txtPage.Location = New System.Drawing.Point(335, 224)
        Me.txtPage.Name = "txtPage"
        Me.txtPage.Size = New System.Drawing.Size(58, 19)
        Me.txtPage.TabIndex = 82
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(282, 227)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(50, 12)
        Me.Label32.TabIndex = 81
        Me.Label32.Text = "ページ数"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtProducer
        '
        Me.txtProducer.BackColor = System.Drawing.Color.White
        Me.txtProducer.Location = New System.Drawing.Point(335, 202)
        Me.txtProducer.Name = "txtProducer"
        Me.txtProducer.Size = New System.Drawing.Size(123, 19)
        Me.txtProducer.TabIndex = 80
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(282, 205)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(50, 12)
        Me.Label31.TabIndex = 79
        Me.Label31.Text = "制作"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCreationDate
        '
        Me.txtCreationDate.BackColor = System.Drawing.Color.Beige
        Me.txtCreationDate.Location = New System.Drawing.Point(335, 180)
        Me.txtCreationDate.Name = "txtCreationDate"
        Me.txtCreationDate.Size = New System.Drawing.Size(123, 19)
        Me.txtCreationDate.TabIndex = 78
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(282, 183)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(50, 12)
        Me.Label30.TabIndex = 77
        Me.Label30.Text = "作成日付"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCreator
        '
        Me.txtCreator.BackColor = System.Drawing.Color.Beige
        Me.txtCreator.Location = New System.Drawing.Point(335, 158)
        Me.txtCreator.Name = "txtCreator"
        Me.txtCreator.Size = New System.Drawing.Size(123, 19)
        Me.txtCreator.TabIndex = 76
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(282, 161)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(50, 12)
        Me.Label29.TabIndex = 75
        Me.Label29.Text = "作成者"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLanguage
        '
        Me.txtLanguage.BackColor = System.Drawing.Color.Beige
        Me.txtLanguage.Location = New System.Drawing.Point(335, 136)
        Me.txtLanguage.Name = "txtLanguage"
        Me.txtLanguage.Size = New System.Drawing.Size(58, 19)
        Me.txtLanguage.TabIndex = 74
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(282, 139)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(50, 12)
        Me.Label28.TabIndex = 73
        Me.Label28.Text = "言語"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFreeText
        '
        Me.txtFreeText.BackColor = System.Drawing.Color.Beige
        Me.txtFreeText.Location = New System.Drawing.Point(335, 99)
        Me.txtFreeText.Multiline = True
        Me.txtFreeText.Name = "txtFreeText"
        Me.txtFreeText.Size = New System.Drawing.Size(215, 34)
        Me.txtFreeText.TabIndex = 72
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(282, 104)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(50, 12)
        Me.Label27.TabIndex = 71
        Me.Label27.Text = "メモ"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtClassification
        '
        Me.txtClassification.BackColor = System.Drawing.Color.Beige
        Me.txtClassification.Location = New System.Drawing.Point(335, 77)
        Me.txtClassification.Name = "txtClassification"
        Me.txtClassification.Size = New System.Drawing.Size(68, 19)
        Me.txtClassification.TabIndex = 70
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(282, 80)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(50, 12)
        Me.Label26.TabIndex = 69
        Me.Label26.Text = "ジャンル"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCategory3
        '
        Me.txtCategory3.BackColor = System.Drawing.Color.Beige
        Me.txtCategory3.Location = New System.Drawing.Point(480, 55)
        Me.txtCategory3.Name = "txtCategory3"
        Me.txtCategory3.Size = New System.Drawing.Size(70, 19)
        Me.txtCategory3.TabIndex = 68
        '
        'txtCategory2
        '
        Me.txtCategory2.BackColor = System.Drawing.Color.Beige
        Me.txtCategory2.Location = New System.Drawing.Point(407, 55)
        Me.txtCategory2.Name = "txtCategory2"
        Me.txtCategory2.Size = New System.Drawing.Size(69, 19)
        Me.txtCategory2.TabIndex = 67
        '
        'txtCategory1
        '
        Me.txtCategory1.BackColor = System.Drawing.Color.Beige
        Me.txtCategory1.Location = New System.Drawing.Point(335, 55)
        Me.txtCategory1.Name = "txtCategory1"
        Me.txtCategory1.Size = New System.Drawing.Size(68, 19)
        Me.txtCategory1.TabIndex = 66
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(282, 58)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(50, 12)
        Me.Label25.TabIndex = 65
        Me.Label25.Text = "カテゴリ"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLabelReading
        '
        Me.txtLabelReading.BackColor = System.Drawing.Color.Beige
        Me.txtLabelReading.Location = New System.Drawing.Point(61, 183)
        Me.txtLabelReading.Name = "txtLabelReading"
        Me.txtLabelReading.Size = New System.Drawing.Size(215, 19)
        Me.txtLabelReading.TabIndex = 58
        '
        'txtLabel
        '
        Me.txtLabel.BackColor = System.Drawing.Color.Beige
        Me.txtLabel.Location = New System.Drawing.Point(61, 202)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Size = New System.Drawing.Size(215, 19)
        Me.txtLabel.TabIndex = 60
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 205)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(50, 12)
        Me.Label23.TabIndex = 59
        Me.Label23.Text = "ラベル"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPublisherReading
        '
        Me.txtPublisherReading.BackColor = System.Drawing.Color.Beige
        Me.txtPublisherReading.Location = New System.Drawing.Point(61, 141)
        Me.txtPublisherReading.Name = "txtPublisherReading"
        Me.txtPublisherReading.Size = New System.Drawing.Size(215, 19)
        Me.txtPublisherReading.TabIndex = 53
        '
        'txtPublisher
        '
        Me.txtPublisher.BackColor = System.Drawing.Color.Beige
        Me.txtPublisher.Location = New System.Drawing.Point(61, 160)
        Me.txtPublisher.Name = "txtPublisher"
        Me.txtPublisher.Size = New System.Drawing.Size(215, 19)
        Me.txtPublisher.TabIndex = 55
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 163)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(50, 12)
        Me.Label24.TabIndex = 54
        Me.Label24.Text = "出版社"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtISBNValue
        '
        Me.txtISBNValue.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtISBNValue.Enabled = False
        Me.txtISBNValue.Location = New System.Drawing.Point(335, 32)
        Me.txtISBNValue.Name = "txtISBNValue"
        Me.txtISBNValue.Size = New System.Drawing.Size(215, 19)
        Me.txtISBNValue.TabIndex = 64
        '
        'txtISBNPrintable
        '
        Me.txtISBNPrintable.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtISBNPrintable.Enabled = False
        Me.txtISBNPrintable.Location = New System.Drawing.Point(335, 13)
        Me.txtISBNPrintable.Name = "txtISBNPrintable"
        Me.txtISBNPrintable.Size = New System.Drawing.Size(215, 19)
        Me.txtISBNPrintable.TabIndex = 62
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(282, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(50, 12)
        Me.Label22.TabIndex = 61
        Me.Label22.Text = "ISBN-P"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtBookID
        '
        Me.txtBookID.BackColor = System.Drawing.Color.Beige
        Me.txtBookID.Location = New System.Drawing.Point(335, 246)
        Me.txtBookID.Name = "txtBookID"
        Me.txtBookID.Size = New System.Drawing.Size(137, 19)
        Me.txtBookID.TabIndex = 84
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(282, 249)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(50, 12)
        Me.Label21.TabIndex = 83
        Me.Label21.Text = "BookID"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAuthorReading
        '
        Me.txtAuthorReading.BackColor = System.Drawing.Color.Beige
        Me.txtAuthorReading.Location = New System.Drawing.Point(61, 99)
        Me.txtAuthorReading.Name = "txtAuthorReading"
        Me.txtAuthorReading.Size = New System.Drawing.Size(215, 19)
        Me.txtAuthorReading.TabIndex = 49
        '
        'txtAuthor
        '
        Me.txtAuthor.BackColor = System.Drawing.Color.White
        Me.txtAuthor.Location = New System.Drawing.Point(61, 118)
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.Size = New System.Drawing.Size(215, 19)
        Me.txtAuthor.TabIndex = 51
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 121)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(50, 12)
        Me.Label20.TabIndex = 50
        Me.Label20.Text = "著者"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTitleReading
        '
        Me.txtTitleReading.BackColor = System.Drawing.Color.Beige
        Me.txtTitleReading.Location = New System.Drawing.Point(61, 58)
        Me.txtTitleReading.Name = "txtTitleReading"
        Me.txtTitleReading.Size = New System.Drawing.Size(215, 19)
        Me.txtTitleReading.TabIndex = 45
        '
        'txtTitle
        '
        Me.txtTitle.BackColor = System.Drawing.Color.White
        Me.txtTitle.Location = New System.Drawing.Point(61, 77)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(215, 19)
        Me.txtTitle.TabIndex = 47
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 80)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(50, 12)
        Me.Label17.TabIndex = 46
        Me.Label17.Text = "タイトル"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(481, 277)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 89
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(400, 277)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 88
        Me.btnApply.Text = "設定"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 280)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(247, 24)
        Me.Label1.TabIndex = 90
        Me.Label1.Text = "※背景が黄色のものはBBeB(LRF)用の項目です。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　Acrobat(PDF)には適用されません。"
        '
        'frmDocInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(568, 316)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnTrimKakko)
        Me.Controls.Add(Me.btnToYomi)
        Me.Controls.Add(Me.btnToRoma)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.txtPage)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.txtProducer)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.txtCreationDate)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.txtCreator)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.txtLanguage)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.txtFreeText)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.txtClassification)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.txtCategory3)
        Me.Controls.Add(Me.txtCategory2)
        Me.Controls.Add(Me.txtCategory1)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.txtLabelReading)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.txtPublisherReading)
        Me.Controls.Add(Me.txtPublisher)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.txtISBNValue)
        Me.Controls.Add(Me.txtISBNPrintable)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.txtBookID)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.txtAuthorReading)
        Me.Controls.Add(Me.txtAuthor)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtTitleReading)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.Label17)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDocInfo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "文書詳細"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnTrimKakko As System.Windows.Forms.Button
    Friend WithEvents btnToYomi As System.Windows.Forms.Button
    Friend WithEvents btnToRoma As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents radVersion10 As System.Windows.Forms.RadioButton
    Friend WithEvents radVersion11 As System.Windows.Forms.RadioButton
    Friend WithEvents txtPage As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtProducer As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtCreationDate As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtCreator As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtLanguage As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtFreeText As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtClassification As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtCategory3 As System.Windows.Forms.TextBox
    Friend WithEvents txtCategory2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCategory1 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtLabelReading As System.Windows.Forms.TextBox
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtPublisherReading As System.Windows.Forms.TextBox
    Friend WithEvents txtPublisher As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtISBNValue As System.Windows.Forms.TextBox
    Friend WithEvents txtISBNPrintable As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtBookID As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtAuthorReading As System.Windows.Forms.TextBox
    Friend WithEvents txtAuthor As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtTitleReading As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
