Partial Public Class CMeTilRearrange
    ''' <summary>
    ''' ページ位置の目盛りを描きます。位置はRelocationの回数iRulerCountの、全体iRulerMaxに対する割合で、
    ''' 右綴じ本は右から、左綴じ本は左から測ります。棒は端からその位置までの帯、角はその位置を指す
    ''' 三角です。iRulerMaxが0以下のときは描きません。
    ''' </summary>
    Private Sub SetRuler(ByRef rOut As Bitmap, ByVal rRuler As CMeTilSetting.eルーラー種類, ByVal rColor As Color)
        ' With a total of zero or less there is nothing to measure against, so nothing is drawn.
        If rRuler = CMeTilSetting.eルーラー種類.なし OrElse iRulerMax <= 0 Then Exit Sub
        Const nBar As Integer = 3
        ' The count is capped at the total; on a 600-px page, a count of 30 out of 120 gives 150.
        Dim nPos As Integer = CInt(rOut.Width * Math.Min(iRulerCount, iRulerMax) / iRulerMax)
        Dim bRight As Boolean = (MeTilOption.優先タイプ = CMeTilOption.e優先タイプ.右綴じ本)
        ' Right-bound books mirror the position, so x is 450 in that example.
        Dim x As Integer = IIf(bRight, rOut.Width - nPos, nPos)
        Dim bTop As Boolean = (rRuler = CMeTilSetting.eルーラー種類.上棒 Or rRuler = CMeTilSetting.eルーラー種類.上角)
        Dim y As Integer = IIf(bTop, 0, rOut.Height - nBar)
        Dim g As Graphics = Graphics.FromImage(rOut)
        Dim br As New SolidBrush(rColor)
        Select Case rRuler
            Case CMeTilSetting.eルーラー種類.上棒, CMeTilSetting.eルーラー種類.下棒
                ' The bar runs nPos pixels from the binding edge and is 3 px thick.
                g.FillRectangle(br, IIf(bRight, x, 0), y, nPos, nBar)
            Case Else
                ' The triangle has a 12-px base on the page edge and its tip 6 px inward at x.
                Dim yEdge As Integer = IIf(bTop, 0, rOut.Height - 1)
                Dim yTip As Integer = IIf(bTop, nBar * 2, rOut.Height - 1 - nBar * 2)
                g.FillPolygon(br, New Point() {New Point(x - nBar * 2, yEdge), New Point(x + nBar * 2, yEdge), New Point(x, yTip)})
        End Select
        br.Dispose()
        g.Dispose()
    End Sub
End Class
