Partial Public Class CiNonome
    Partial Public Class CPageInfo
        ''' <summary>
        ''' 空のページを作ります。最初の文字の位置は、縦書きなら右端の列の上端、横書きなら左上です。
        ''' 新しいページは改行したばかりの状態なので、続く段落頭の改行（CrLf(False)）は列を空けません。
        ''' </summary>
        Sub New(ByVal rParent As CiNonome)
            Parent = rParent
            Elaments = New ArrayList
            bNull = True
            bCrLf = True
            If Parent.bTategaki Then
                ' Vertical text starts in the rightmost column, one character width inside the
                ' right margin.
                cur = New Point(Parent.Width - Parent.yohakuR - Parent.MojiWidth, Parent.yohakuU)
            Else
                cur = New Point(Parent.yohakuL, Parent.yohakuU)
            End If
        End Sub
        ''' <summary>
        ''' 文字を今の位置の文字枠（MojiWidth×MojiHeight）に置き、次の位置へ進めます。隠された文字
        ''' （IsVisble=False）は置きません。次の文字が列にも次の列にも入らない（ページが一杯の）とき
        ''' Trueを返します。
        ''' </summary>
        Function AddMoji(ByRef moji As CCompMoji) As Boolean
            If Not moji.IsVisble Then Return False
            Dim tmpElament As sElament
            ' Each placed character refers to the newest entry of Parent.FileLib, so its source
            ' page must be added there first.
            tmpElament.Index = Parent.FileLib.Count - 1
            tmpElament.srcRect = moji.Rect
            tmpElament.descRect = New Rectangle(cur.X, cur.Y, Parent.MojiWidth, Parent.MojiHeight)
            Elaments.Add(tmpElament)
            bNull = False
            bCrLf = False
            If Parent.bTategaki Then
                ' The page is full only when the next character would pass the bottom margin and a
                ' further column would cross the left margin. With MojiHeight 40 and the margin
                ' line at 960, a next Y of 930 overflows.
                cur.Y += Parent.MojiHeight + Parent.SkipHeight
                Return cur.Y + Parent.MojiHeight > Parent.Height - Parent.yohakuD AndAlso _
                    cur.X - (Parent.MojiWidth + Parent.SkipWidth) < Parent.yohakuL
            Else
                cur.X += Parent.MojiWidth + Parent.SkipWidth
                ' In horizontal text, the page is full when the next character would pass the
                ' right margin and the line after the next would end below the bottom margin.
                Return cur.X + Parent.MojiWidth > Parent.Width - Parent.yohakuR AndAlso _
                    cur.Y + (Parent.MojiHeight + Parent.SkipHeight) * 2 > Parent.Height - Parent.yohakuD
            End If
        End Function
    End Class
End Class
