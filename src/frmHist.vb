''' <summary>
''' Lets the user set black, gray and white levels over a histogram of the owner's image. ShowDlg
''' loads the levels into the three spinners and builds the histogram, keeping bBusy set so spinner
''' events do nothing until loading ends. Dragged markers and typed values both pass through
''' numLevel_ValueChanged, which keeps the levels in order, copies them into m_Level and repaints.
''' </summary>
Public Class frmHist

#Region "変数"
    ''' <summary>
    ''' Also set while numLevel_ValueChanged adjusts the other spinners, so the nested change events
    ''' it causes return at once.
    ''' </summary>
    Private bBusy As Boolean = True            '工事中

    Private objOwner As frmMetilMain
    Private hist() As Long
    Private m_Analyze As CMeTilAnalyze
    Private m_SrcImage As Bitmap
    Private m_Level As CLevel
    ''' <summary>
    ''' Marker being dragged: 0 none, 1 black, 2 gray, 3 white.
    ''' </summary>
    Private SelectMode As Integer = 0


#End Region

    Public Sub New()
        InitializeComponent()
        AddHandler pnlHist.Paint, AddressOf pnlHist_Paint
    End Sub

#Region "メソッド"
    Public Function ShowDlg(ByRef rOwner As frmMetilMain, ByRef img As Bitmap, ByRef level As CLevel) As Boolean
        bBusy = True
        objOwner = rOwner
        m_SrcImage = img
        m_Level = level

        ' Each level is read back from its spinner, so m_Level holds what the spinner accepted.
        frmMetilMain.SetNumericValue(numLevelMin, m_Level.Black)
        m_Level.Black = numLevelMin.Value

        frmMetilMain.SetNumericValue(numLevelHalf, m_Level.Gray)
        m_Level.Gray = numLevelHalf.Value

        frmMetilMain.SetNumericValue(numLevelMax, m_Level.White)
        m_Level.White = numLevelMax.Value

        m_Analyze = New CMeTilAnalyze(objOwner.m_Setting, objOwner.m_Option)
        m_Analyze.Image = m_SrcImage
        m_Analyze.ToBitImage()
        hist = m_Analyze.GetHist(objOwner.m_Setting.モノクロ評価CH, 0, 0, 0)
        bBusy = False

        ' level is reassigned only on OK.
        If ShowDialog(rOwner) = Windows.Forms.DialogResult.OK Then
            m_Analyze.Image.Dispose()
            level = m_Level
            Return True
        Else
            m_Analyze.Image.Dispose()
            Return False
        End If
    End Function
#End Region

#Region "イベントプロシージャ"
    ''' <summary>
    ''' Draws bin i as a bar at x = i + 5 standing on y 130, scaled so the fullest bin is 125 high,
    ''' and under it each level as a marker over x level..level+10, y 135-140, where MouseDown
    ''' picks it up (black, gray, then white on top, in the order MouseDown checks them).
    ''' </summary>
    Private Sub pnlHist_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        If bBusy Then Exit Sub
        Dim i As Integer
        Dim nMax As Long = 1
        For i = 0 To 255
            If hist(i) > nMax Then nMax = hist(i)
        Next
        For i = 0 To 255
            e.Graphics.DrawLine(Pens.DimGray, i + 5, 130, i + 5, 130 - CInt(hist(i) * 125 / nMax))
        Next
        Dim lv() As Integer = {m_Level.Black, m_Level.Gray, m_Level.White}
        Dim br() As Brush = {Brushes.Black, Brushes.Gray, Brushes.White}
        For i = 0 To 2
            Dim pts() As Point = {New Point(lv(i) + 5, 135), New Point(lv(i), 140), New Point(lv(i) + 10, 140)}
            e.Graphics.FillPolygon(br(i), pts)
            e.Graphics.DrawPolygon(Pens.Black, pts)
        Next
    End Sub

    Private Sub pnlHist_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHist.MouseDown
        ' Markers occupy y 135 to 140 and x from the level to 10 pixels right of it; where they
        ' overlap, the later check wins, so white beats gray and gray beats black.
        If e.Button = MouseButtons.Left AndAlso _
            e.Y >= 135 And e.Y <= 140 Then
            If e.X >= m_Level.Black And e.X <= m_Level.Black + 10 Then
                SelectMode = 1
            End If
            If e.X >= m_Level.Gray And e.X <= m_Level.Gray + 10 Then
                SelectMode = 2
            End If
            If e.X >= m_Level.White And e.X <= m_Level.White + 10 Then
                SelectMode = 3
            End If
        End If
    End Sub

    Private Sub pnlHist_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHist.MouseMove
        If SelectMode > 0 And e.Button = MouseButtons.Left Then
            ' Subtracting 5 centres the marker on the pointer: x = 105 gives level 100.
            Dim value As Integer = e.X - 5
            If value < 0 Then value = 0
            If value > 255 Then value = 255
            Select Case SelectMode
                Case 1
                    frmMetilMain.SetNumericValue(numLevelMin, value)

                Case 2
                    frmMetilMain.SetNumericValue(numLevelHalf, value)
                Case 3
                    frmMetilMain.SetNumericValue(numLevelMax, value)
            End Select
        End If
    End Sub

    Private Sub pnlHist_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHist.MouseUp
        If SelectMode > 0 And e.Button = MouseButtons.Left Then
            ' A drag notifies the owner once, on release, with the final levels.
            objOwner.SetSelectedRowChange(True, True, m_Level.Black, m_Level.Gray, m_Level.White, True)
            SelectMode = 0
        End If
    End Sub

    Private Sub numLevel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numLevelMin.ValueChanged, numLevelHalf.ValueChanged, numLevelMax.ValueChanged
        If bBusy Then Exit Sub
        bBusy = True
        Dim r1, r2 As Single
        Select Case sender.name
            Case "numLevelMin"
                ' m_Level still holds the old values here, so gray keeps its relative position:
                ' 128 within 0..255 gives about 0.502, and moving black to 100 puts gray near 100
                ' + 155 × 0.502 ≈ 177.8.
                r1 = CSng(m_Level.Gray - m_Level.Black) / CSng((m_Level.White - m_Level.Black))
                If numLevelMax.Value < numLevelMin.Value + 2 Then frmMetilMain.SetNumericValue(numLevelMax, numLevelMin.Value + 2)
                frmMetilMain.SetNumericValue(numLevelHalf, numLevelMin.Value + CSng((numLevelMax.Value - numLevelMin.Value)) * r1)
            Case "numLevelHalf"
                ' Pushes white up and black down to keep one step on each side of gray.
                If numLevelMax.Value < numLevelHalf.Value + 1 Then frmMetilMain.SetNumericValue(numLevelMax, numLevelHalf.Value + 1)
                If numLevelMin.Value > numLevelHalf.Value - 1 Then frmMetilMain.SetNumericValue(numLevelMin, numLevelHalf.Value - 1)
            Case "numLevelMax"
                r2 = CSng(m_Level.Gray - m_Level.Black) / CSng((m_Level.White - m_Level.Black))
                ' Mirror of the black case: black stays at least two below white.
                If numLevelMin.Value > numLevelMax.Value - 2 Then frmMetilMain.SetNumericValue(numLevelMin, numLevelMax.Value - 2)
                frmMetilMain.SetNumericValue(numLevelHalf, numLevelMin.Value + CSng((numLevelMax.Value - numLevelMin.Value)) * r2)
        End Select


        m_Level.Black = numLevelMin.Value
        m_Level.Gray = numLevelHalf.Value
        m_Level.White = numLevelMax.Value


        bBusy = False

        pnlHist.Invalidate()
        ' Typed changes reach the owner at once; during a drag MouseUp does it.
        If SelectMode = 0 Then
            objOwner.SetSelectedRowChange(True, True, m_Level.Black, m_Level.Gray, m_Level.White, True)
        End If
    End Sub
#End Region

End Class
