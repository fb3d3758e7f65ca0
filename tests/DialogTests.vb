''' <summary>
''' The dialogs' own work that runs without a modal box: frmHist's histogram drawing and frmWiz's
''' layout calculation. Private members are reached by reflection, as ShowDlg would set them.
''' </summary>
Public Class DialogTests
    Private Shared Function Field(ByVal obj As Object, ByVal name As String) As Reflection.FieldInfo
        Return obj.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    End Function

    Private Shared Function Ctl(Of T As Windows.Forms.Control)(ByVal frm As Windows.Forms.Form, ByVal name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub HistogramDrawsBinIAtXIPlus5AndTheLevelMarkersBelow()
        Using frm As New frmHist
            Dim hist(255) As Long
            hist(100) = 50
            hist(200) = 10
            Field(frm, "hist").SetValue(frm, hist)
            Field(frm, "m_Level").SetValue(frm, New CLevel(20, 128, 230))
            Field(frm, "bBusy").SetValue(frm, False)
            Dim pnl As Windows.Forms.Panel = Ctl(Of Windows.Forms.Panel)(frm, "pnlHist")
            Using bmp As New Bitmap(pnl.Width, pnl.Height)
                pnl.DrawToBitmap(bmp, New Rectangle(Point.Empty, pnl.Size))
                Dim dark = Function(x As Integer, y As Integer) bmp.GetPixel(x, y).GetBrightness() < 0.6
                ' The fullest bin reaches from the base line (130) to 125 above it; a bin of a fifth
                ' of that count stands a fifth as high; an empty bin leaves the panel white.
                Assert.True(dark(105, 5) And dark(105, 130))
                Assert.False(dark(104, 60) Or dark(106, 60) Or dark(105, 131))
                Assert.True(dark(205, 106))
                Assert.False(dark(205, 104) Or dark(50, 120))
                ' Markers sit where MouseDown picks them up: level .. level + 10, y 135-140.
                Assert.Equal(Color.Black.ToArgb, bmp.GetPixel(25, 139).ToArgb)
                Assert.Equal(Color.Gray.ToArgb, bmp.GetPixel(133, 139).ToArgb)
                Assert.Equal(Color.White.ToArgb, bmp.GetPixel(235, 139).ToArgb)
                Assert.True(dark(235, 140))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A wizard as ShowDlg leaves it: owner, test view and character width 20, output 600x800 at
    ''' 100%, margin weight 50, ruler 下棒.
    ''' </summary>
    Private Shared Function NewWiz(ByVal owner As frmMetilMain, ByVal view As frmTestView, ByVal lines As Integer, ByVal moji As Integer, ByVal bAsobi As Boolean) As frmWiz
        Dim wiz As New frmWiz
        Field(wiz, "objOwner").SetValue(wiz, owner)
        Field(wiz, "objTestView").SetValue(wiz, view)
        Field(wiz, "iMojiWidth").SetValue(wiz, 20)
        Ctl(Of Windows.Forms.NumericUpDown)(wiz, "numWitdh").Value = 600
        Ctl(Of Windows.Forms.NumericUpDown)(wiz, "numHeight").Value = 800
        Ctl(Of Windows.Forms.ComboBox)(wiz, "cmbZoom").Text = "100"
        Ctl(Of Windows.Forms.ComboBox)(wiz, "cmbWaitLR").Text = "50"
        Ctl(Of Windows.Forms.ComboBox)(wiz, "cmbRuler").SelectedIndex = CMeTilSetting.eルーラー種類.下棒
        Ctl(Of Windows.Forms.CheckBox)(wiz, "chk90").Checked = bAsobi
        Ctl(Of Windows.Forms.NumericUpDown)(wiz, "numLineCount").Value = lines
        Ctl(Of Windows.Forms.NumericUpDown)(wiz, "numMojiCount").Value = moji
        Return wiz
    End Function

    Private Shared Function SetCalc(ByVal wiz As frmWiz) As Boolean
        Return wiz.GetType().GetMethod("SetCalc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wiz, Nothing)
    End Function

    <Fact>
    Public Sub WizardWritesALayoutThatShowDlgsEstimateReadsBackAndRedrawsThePreview()
        Using owner As New frmMetilMain, view As New frmTestView, src As New Bitmap(300, 400)
            With owner.m_Setting
                ._出力画像形式 = CMeTilSetting.e画像形式.JPEG
                ._出力画像色深度 = CMeTilSetting.e色深度.C24bit
                ._Jpegクオリティ = 80
                ._行間タイプ = CMeTilSetting.e行間タイプ.ピクセル
            End With
            ' The test view holds one picture page, as after its ShowDlg.
            Dim ana As New CMeTilAnalyze(owner.m_Setting, owner.m_Option)
            ana.Image = src
            Field(view, "objOwner").SetValue(view, owner)
            Field(view, "nAna").SetValue(view, ana)
            Field(view, "GroupList").SetValue(view, New ArrayList From {New CGroup(New Rectangle(0, 0, 300, 400), CGroup.eGroupStatus.Picture)})
            Field(view, "EstSize").SetValue(view, New Size(20, 20))
            Field(view, "m_Rearrange").SetValue(view, New CMeTilRearrange(owner.m_Setting, owner.m_Option, Nothing, owner.DOC_DocInfo))

            Using wiz As frmWiz = NewWiz(owner, view, 18, 36, False)
                Assert.True(SetCalc(wiz))
                ' 設定 now closes the wizard with this layout.
                Assert.True(Ctl(Of Windows.Forms.Button)(wiz, "btnApply").Enabled)
            End Using
            With owner.m_Setting
                Assert.Equal(New Size(600, 800), ._出力画像サイズ)
                Assert.Equal(100, ._出力画像拡大率)
                Assert.Equal(CMeTilSetting.e行間タイプ.文字割合, ._行間タイプ)
                Assert.Equal(CMeTilSetting.eルーラー種類.下棒, ._ルーラー配置)
                ' 800 - 36 x 20 leaves 80: 40 above, 40 below.
                Assert.Equal(40, ._出力余白上)
                Assert.Equal(40, ._出力余白下)
                Assert.Equal(._出力余白左, ._出力余白右)
                ' ShowDlg's estimate from these settings gives the same counts back.
                Assert.Equal(36, (800 - ._出力余白上 - ._出力余白下) \ 20)
                Assert.Equal(18, CInt((600 - ._出力余白左 - ._出力余白右) / (20 + 20 * ._行間割合 / 100)))
            End With
            Assert.Equal(1, Ctl(Of Windows.Forms.ComboBox)(view, "cmbPage").Items.Count)
        End Using
    End Sub

    <Theory>
    <InlineData(31, 36)>
    <InlineData(18, 41)>
    Public Sub WizardRefusesCountsThatDoNotFitAndWritesNothing(ByVal lines As Integer, ByVal moji As Integer)
        Using owner As New frmMetilMain
            owner.m_Setting._出力余白左 = 7
            owner.m_Setting._行間割合 = 65
            Using wiz As frmWiz = NewWiz(owner, Nothing, lines, moji, True)
                Assert.False(SetCalc(wiz))
                Assert.False(Ctl(Of Windows.Forms.Button)(wiz, "btnApply").Enabled)
            End Using
            Assert.Equal(7, owner.m_Setting._出力余白左)
            Assert.Equal(65, owner.m_Setting._行間割合)
            Assert.Equal(Size.Empty, owner.m_Setting._出力画像サイズ)
        End Using
    End Sub
End Class
