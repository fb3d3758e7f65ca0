''' <summary>
''' Dialog that copies the owner's DOC_DocInfo into the text boxes, lets the user edit them, and
''' writes them back only when 設定 is pressed; the helper buttons rewrite the boxes in place and
''' never touch DOC_DocInfo directly.
''' </summary>
Public Class frmDocInfo
    ''' <summary>
    ''' Set by ShowDlg and read by every button handler, so the form must be opened through ShowDlg
    ''' and not through Show or ShowDialog alone, or the handlers would dereference Nothing.
    ''' </summary>
    Private objOwner As frmMetilMain

    ''' <summary>
    ''' Returns True only when btnApply set DialogResult to OK; the Cancel button, whose
    ''' DialogResult is Cancel, and closing the window both return False. rOwner is only read, so
    ''' ByRef has no effect on the caller.
    ''' </summary>
    Public Function ShowDlg(ByRef rOwner As frmMetilMain) As Boolean
        Me.objOwner = rOwner

        With Me.objOwner
            ' Only the exact string "1.1" selects version 1.1; any other value, including an empty
            ' one, falls to the 1.0 branch.
            If .DOC_DocInfo.Version = "1.1" Then
                ' Changing Checked here raises radVersion_CheckedChanged, which recolors and
                ' enables the ISBN boxes to match; the Enabled lines below repeat that result.
                Me.radVersion10.Checked = False
                Me.radVersion11.Checked = True

                Me.txtISBNPrintable.Text = .DOC_DocInfo.ISBNPrintable
                Me.txtISBNPrintable.Enabled = True
                Me.txtISBNValue.Text = .DOC_DocInfo.ISBNValue
                Me.txtISBNValue.Enabled = True
            Else
                Me.radVersion10.Checked = True
                Me.radVersion11.Checked = False

                ' Under 1.0 the boxes are blanked, but DOC_DocInfo keeps its stored ISBN values,
                ' because btnApply writes them only under 1.1.
                Me.txtISBNPrintable.Text = ""
                Me.txtISBNPrintable.Enabled = False
                Me.txtISBNValue.Text = ""
                Me.txtISBNValue.Enabled = False
            End If

            Me.txtBookID.Text = .DOC_DocInfo.BookID
            Me.txtTitle.Text = .DOC_DocInfo.Title
            Me.txtTitleReading.Text = .DOC_DocInfo.TitleReading
            Me.txtAuthor.Text = .DOC_DocInfo.Author
            Me.txtAuthorReading.Text = .DOC_DocInfo.AuthorReading
            Me.txtPublisher.Text = .DOC_DocInfo.Publisher
            Me.txtPublisherReading.Text = .DOC_DocInfo.PublisherReading
            Me.txtLabel.Text = .DOC_DocInfo.Label
            Me.txtLabelReading.Text = .DOC_DocInfo.LabelReading
            Me.txtCategory1.Text = .DOC_DocInfo.Category1
            Me.txtCategory2.Text = .DOC_DocInfo.Category2
            Me.txtCategory3.Text = .DOC_DocInfo.Category3
            Me.txtClassification.Text = .DOC_DocInfo.Classification
            Me.txtFreeText.Text = .DOC_DocInfo.FreeText
            Me.txtLanguage.Text = .DOC_DocInfo.Language
            Me.txtCreator.Text = .DOC_DocInfo.Creator
            Me.txtProducer.Text = .DOC_DocInfo.Producer
            Me.txtCreationDate.Text = .DOC_DocInfo.CreationDate
            Me.txtPage.Text = .DOC_DocInfo.Page
        End With

        ' Passing the owner centres the dialog over it, as the form's StartPosition is
        ' CenterParent.
        Return (Me.ShowDialog(rOwner) = DialogResult.OK)
    End Function

    '-- 設定 ------------------------------------------------------------------
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        With Me.objOwner
            ' ISBN fields and the version string are written only for 1.1, so switching to 1.0 and
            ' applying leaves the previous ISBN values in DOC_DocInfo untouched.
            If Me.radVersion11.Checked = True Then
                .DOC_DocInfo.ISBNPrintable = Me.txtISBNPrintable.Text
                .DOC_DocInfo.ISBNValue = Me.txtISBNValue.Text
                .DOC_DocInfo.Version = "1.1"
            Else
                .DOC_DocInfo.Version = "1.0"
            End If

            ' The remaining fields are copied as raw text with no validation, so an empty or
            ' non-numeric page count is stored as typed.
            .DOC_DocInfo.BookID = Me.txtBookID.Text
            .DOC_DocInfo.Title = Me.txtTitle.Text
            .DOC_DocInfo.TitleReading = Me.txtTitleReading.Text
            .DOC_DocInfo.Author = Me.txtAuthor.Text
            .DOC_DocInfo.AuthorReading = Me.txtAuthorReading.Text
            .DOC_DocInfo.Publisher = Me.txtPublisher.Text
            .DOC_DocInfo.PublisherReading = Me.txtPublisherReading.Text
            .DOC_DocInfo.Label = Me.txtLabel.Text
            .DOC_DocInfo.LabelReading = Me.txtLabelReading.Text
            .DOC_DocInfo.Category1 = Me.txtCategory1.Text
            .DOC_DocInfo.Category2 = Me.txtCategory2.Text
            .DOC_DocInfo.Category3 = Me.txtCategory3.Text
            .DOC_DocInfo.Classification = Me.txtClassification.Text
            .DOC_DocInfo.FreeText = Me.txtFreeText.Text
            .DOC_DocInfo.Language = Me.txtLanguage.Text
            .DOC_DocInfo.Creator = Me.txtCreator.Text
            .DOC_DocInfo.Producer = Me.txtProducer.Text
            .DOC_DocInfo.CreationDate = Me.txtCreationDate.Text
            .DOC_DocInfo.Page = Me.txtPage.Text
        End With

        ' Setting DialogResult on a modal form closes it, which ends ShowDialog in ShowDlg with
        ' OK.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' One handler serves both radio buttons; it reads only radVersion11, so it fires twice per
    ''' switch (once for the button losing its check, once for the one gaining it) and gives the
    ''' same result both times.
    ''' </summary>
    Private Sub radVersion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radVersion11.CheckedChanged, radVersion10.CheckedChanged
        If Me.radVersion11.Checked = True Then
            ' Beige matches the other BBeB-only fields described by Label1; ButtonFace marks the
            ' boxes as inactive under 1.0.
            Me.txtISBNValue.BackColor = System.Drawing.Color.Beige
            Me.txtISBNValue.Enabled = True
            Me.txtISBNPrintable.BackColor = System.Drawing.Color.Beige
            Me.txtISBNPrintable.Enabled = True

        Else
            Me.txtISBNValue.BackColor = System.Drawing.SystemColors.ButtonFace
            Me.txtISBNValue.Enabled = False
            Me.txtISBNPrintable.BackColor = System.Drawing.SystemColors.ButtonFace
            Me.txtISBNPrintable.Enabled = False

        End If
    End Sub

    '-- 括弧除去 --------------------------------------------------------------
    Private Sub btnTrimKakko_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrimKakko.Click
        With Me.txtTitle
            .Text = CTextConv.TrimKakko(.Text, Me.objOwner.bVolume)
        End With

        With Me.txtTitleReading
            .Text = CTextConv.TrimKakko(.Text, Me.objOwner.bVolume)
        End With

        With Me.txtAuthor
            .Text = CTextConv.TrimKakko(.Text, Me.objOwner.bVolume)
        End With

        With Me.txtAuthorReading
            .Text = CTextConv.TrimKakko(.Text, Me.objOwner.bVolume)
        End With

        With Me.txtPublisher
            .Text = CTextConv.TrimKakko(.Text, Me.objOwner.bVolume)
        End With

        With Me.txtPublisherReading
            .Text = CTextConv.TrimKakko(.Text, Me.objOwner.bVolume)
        End With

        With Me.txtLabel
            .Text = CTextConv.TrimKakko(.Text, Me.objOwner.bVolume)
        End With

        With Me.txtLabelReading
            .Text = CTextConv.TrimKakko(.Text, Me.objOwner.bVolume)
        End With
    End Sub

    '-- 読みに変換 ------------------------------------------------------------
    Private Sub btnToYomi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToYomi.Click
        ' Focus moves to a reading box before the conversions, which receive that box's window
        ' handle.
        Me.txtTitleReading.Focus()
        With Me.txtTitleReading
            ' The reading box's own handle is passed, together with the text of the matching
            ' source box and True.
            .Text = CTextConv.Kanji2Yomi(.Handle, Me.txtTitle.Text, True)

            .Text = Replace(.Text, "「", "")
            .Text = Replace(.Text, "」", "")
            .Text = Replace(.Text, "『", "")
            .Text = Replace(.Text, "』", "")
            .Text = Replace(.Text, "「", "")
        End With

        With Me.txtAuthorReading
            .Text = CTextConv.Kanji2Yomi(.Handle, Me.txtAuthor.Text, True)
            .Text = Replace(.Text, "「", "")
            .Text = Replace(.Text, "」", "")
            .Text = Replace(.Text, "『", "")
            .Text = Replace(.Text, "』", "")
        End With

        With Me.txtPublisherReading
            .Text = CTextConv.Kanji2Yomi(.Handle, Me.txtPublisher.Text, True)
            .Text = Replace(.Text, "「", "")
            .Text = Replace(.Text, "」", "")
            .Text = Replace(.Text, "『", "")
            .Text = Replace(.Text, "』", "")
        End With

        With Me.txtLabelReading
            .Text = CTextConv.Kanji2Yomi(.Handle, Me.txtLabel.Text, True)
            .Text = Replace(.Text, "「", "")
            .Text = Replace(.Text, "」", "")
            .Text = Replace(.Text, "『", "")
            .Text = Replace(.Text, "』", "")
        End With
    End Sub

    '-- ローマ字に変換 --------------------------------------------------------
    Private Sub btnToRoma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToRoma.Click
        ' Focus moves to a reading box first, as in btnToYomi_Click, before handles are passed to
        ' Kanji2Roma.
        Me.txtTitleReading.Focus()

        With Me.txtTitle
            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtTitleReading
            ' Brackets are stripped before conversion here, the reverse of btnToYomi_Click, so the
            ' romanizer never sees them in reading fields.
            .Text = Replace(.Text, "「", "")
            .Text = Replace(.Text, "」", "")
            .Text = Replace(.Text, "『", "")
            .Text = Replace(.Text, "』", "")

            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtAuthor
            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtAuthorReading
            .Text = Replace(.Text, "「", "")
            .Text = Replace(.Text, "」", "")
            .Text = Replace(.Text, "『", "")
            .Text = Replace(.Text, "』", "")

            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtPublisher
            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtPublisherReading
            .Text = Replace(.Text, "「", "")
            .Text = Replace(.Text, "」", "")
            .Text = Replace(.Text, "『", "")
            .Text = Replace(.Text, "』", "")

            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtLabel
            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtLabelReading
            .Text = Replace(.Text, "「", "")
            .Text = Replace(.Text, "」", "")
            .Text = Replace(.Text, "『", "")
            .Text = Replace(.Text, "』", "")

            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        ' Genre and the three categories are romanized too, unlike in btnToYomi_Click and
        ' btnTrimKakko_Click; notes, language, creator, producer, date, page, book ID and ISBN are
        ' never changed by this button.
        With Me.txtClassification
            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtCategory1
            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtCategory2
            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With

        With Me.txtCategory3
            .Text = CTextConv.Kanji2Roma(.Handle, .Text)
        End With
    End Sub
End Class
