''' <summary>
''' The dialogs' own work: frmHist's histogram drawing, frmWiz's layout calculation and closing,
''' frmTestView's output format. Private members are reached by reflection, as ShowDlg would set
''' them; a modal box is answered from a timer on its message loop.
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

    ''' <summary>
    ''' A test view as its ShowDlg leaves it: one picture page of src, JPEG forced over the user's
    ''' format userMime (kept in backupMime).
    ''' </summary>
    Private Shared Function NewView(ByVal owner As frmMetilMain, ByVal src As Bitmap, ByVal userMime As CMeTilSetting.e画像形式) As frmTestView
        Dim view As New frmTestView
        With owner.m_Setting
            ._出力画像形式 = CMeTilSetting.e画像形式.JPEG
            ._出力画像色深度 = CMeTilSetting.e色深度.C24bit
            ._Jpegクオリティ = 80
            ._行間タイプ = CMeTilSetting.e行間タイプ.ピクセル
        End With
        Dim ana As New CMeTilAnalyze(owner.m_Setting, owner.m_Option)
        ana.Image = src
        Field(view, "objOwner").SetValue(view, owner)
        Field(view, "nAna").SetValue(view, ana)
        Field(view, "GroupList").SetValue(view, New ArrayList From {New CGroup(New Rectangle(0, 0, src.Width, src.Height), CGroup.eGroupStatus.Picture)})
        Field(view, "EstSize").SetValue(view, New Size(20, 20))
        Field(view, "backupMime").SetValue(view, userMime)
        Field(view, "m_Rearrange").SetValue(view, New CMeTilRearrange(owner.m_Setting, owner.m_Option, Nothing, owner.DOC_DocInfo))
        Return view
    End Function

    ''' <summary>
    ''' Runs show, which opens a modal box, and act from that box's message loop.
    ''' </summary>
    Private Shared Sub WhileModal(ByVal show As Action, ByVal act As Action)
        Using t As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   act()
                               End Sub
            t.Start()
            show()
        End Using
    End Sub

    Private Shared Function SetCalc(ByVal wiz As frmWiz) As Boolean
        Return wiz.GetType().GetMethod("SetCalc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(wiz, Nothing)
    End Function

    <Fact>
    Public Sub WizardWritesALayoutThatShowDlgsEstimateReadsBackAndRedrawsThePreview()
        Using owner As New frmMetilMain, src As New Bitmap(300, 400), view As frmTestView = NewView(owner, src, CMeTilSetting.e画像形式.JPEG)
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

    ''' <summary>
    ''' The wizard closed by its window (not キャンセル) after a preview puts the layout back.
    ''' </summary>
    <Fact>
    Public Sub WizardClosedByItsWindowUndoesThePreview()
        Using owner As New frmMetilMain, src As New Bitmap(300, 400), view As frmTestView = NewView(owner, src, CMeTilSetting.e画像形式.JPEG), wiz As New frmWiz
            With owner.m_Setting
                ._出力画像サイズ = New Size(600, 800)
                ._出力画像拡大率 = 100
                ._出力余白左 = 20
                ._行間割合 = 65
            End With
            Dim previewed As Integer
            WhileModal(Sub() wiz.ShowDlg(owner, view, 20),
                       Sub()
                           Ctl(Of Windows.Forms.NumericUpDown)(wiz, "numLineCount").Value += 1
                           previewed = owner.m_Setting._行間割合
                           wiz.Close()
                       End Sub)
            Assert.NotEqual(65, previewed)
            Assert.Equal(20, owner.m_Setting._出力余白左)
            Assert.Equal(65, owner.m_Setting._行間割合)
            Assert.Equal(CMeTilSetting.e行間タイプ.ピクセル, owner.m_Setting._行間タイプ)
        End Using
    End Sub

    ''' <summary>
    ''' The preview forces JPEG while it is open: its 設定 shows the user's own format, and closing
    ''' gives it back, also when there is no page to show.
    ''' </summary>
    <Fact>
    Public Sub TestViewKeepsTheUsersOutputFormat()
        Using owner As New frmMetilMain, src As New Bitmap(300, 400), view As frmTestView = NewView(owner, src, CMeTilSetting.e画像形式.PNG)
            owner.m_Setting._出力画像サイズ = New Size(600, 800)
            owner.m_Setting._出力画像拡大率 = 100
            Dim shown As CMeTilSetting.e画像形式
            WhileModal(Sub() view.GetType().GetMethod("btnSetting_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(view, {Nothing, EventArgs.Empty}),
                       Sub()
                           Dim dlg As frmSetting = Windows.Forms.Application.OpenForms.OfType(Of frmSetting)().Last()
                           shown = dlg.m_Setting._出力画像形式
                           dlg.DialogResult = Windows.Forms.DialogResult.OK
                       End Sub)
            Assert.Equal(CMeTilSetting.e画像形式.PNG, shown)
            Assert.Equal(CMeTilSetting.e画像形式.JPEG, owner.m_Setting._出力画像形式)
            Assert.Equal(CMeTilSetting.e画像形式.PNG, Field(view, "backupMime").GetValue(view))

            ' No groups, no pages: ShowDlg says so and stops.
            owner.m_Setting._出力画像形式 = CMeTilSetting.e画像形式.PNG
            Using empty As New frmTestView
                WhileModal(Sub() empty.ShowDlg(owner, New CMeTilAnalyze(owner.m_Setting, owner.m_Option), New ArrayList, New Size(20, 20)),
                           Sub() Windows.Forms.Application.OpenForms(Windows.Forms.Application.OpenForms.Count - 1).Close())
                Assert.Empty(CType(Field(empty, "m_Rearrange").GetValue(empty), CMeTilRearrange).ImageBank)
            End Using
            Assert.Equal(CMeTilSetting.e画像形式.PNG, owner.m_Setting._出力画像形式)
        End Using
    End Sub
End Class
