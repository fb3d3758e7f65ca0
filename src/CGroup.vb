#Region "■基本クラス"
''' <summary>
''' Serializable lets instances go through binary serialization. The public fields Lo and Hi are
''' the whole state, and nothing checks that Lo stays at or below Hi.
''' </summary>
<Serializable()> _
Public Class CLoHi
    Public Lo As Integer
    Public Hi As Integer

    ''' <summary>
    ''' 空のコンストラクタ
    ''' </summary> 
    Public Sub New()

    End Sub

    ''' <summary>
    ''' 指定値でインスタンスを生成するコンストラクタ（初期化付き）
    ''' </summary>
    ''' <param name="rLo">Lo変数に代入する値を指定</param>
    ''' <param name="rHi">Hi変数に代入する値を指定</param>
    Public Sub New(ByVal rLo As Integer, ByVal rHi As Integer)
        Lo = rLo
        Hi = rHi
    End Sub

    ''' <summary>
    ''' Lo〜Hiの範囲（個数）を取得または設定します。
    ''' </summary>
    ''' <value>指定した個数</value>
    ''' <returns>Lo〜Hiの範囲（個数）</returns>
    Public Property Length() As Integer
        Get
            ' Treats Hi as exclusive. Lo = 3 and Hi = 8 give 5, Lo = Hi gives 0, and a Hi
            ' below Lo gives a negative count.
            Return Hi - Lo
        End Get
        Set(ByVal value As Integer)
            ' Keeps Lo fixed and moves Hi. With Lo = 3, setting 10 makes Hi 13, and a negative
            ' value puts Hi below Lo.
            Hi = Lo + value
        End Set
    End Property
End Class
#End Region

#Region "★①群単位"
''' <summary>
''' One page region: its rectangle, a status, and its pieces in three untyped lists. The lists
''' are created with each instance, so they start empty rather than Nothing.
''' </summary>
<Serializable()> _
Public Class CGroup
    Public Rect As Rectangle
    Public GroupStatus As eGroupStatus = eGroupStatus.None
    ''' <summary>
    ''' XmlSerializer cannot tell what an untyped ArrayList holds, so each list names its
    ''' element type. An element of any other type makes XML serialization of the group fail.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(CPreTate))> _
    Public PreTategaki As New ArrayList
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(CPreYoko))> _
    Public PreYokogaki As New ArrayList
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(CCompTate))> _
    Public CompTategaki As New ArrayList
    Public bYokogaki As Boolean = False
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(Rectangle))> _
    Public LostRubi As New ArrayList
    Public IsDangumi As Boolean = False
    Public IsWorkBit As Boolean
    ''' <summary>
    ''' XmlSerializer calls this parameterless constructor when it reads a group back. It leaves
    ''' Rect empty and GroupStatus at None.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(ByVal rRect As Rectangle)
        Rect = rRect
    End Sub

    ''' <summary>
    ''' The parameter hides the field of the same name, so Me. is needed to store it. A bare
    ''' assignment would only change the parameter.
    ''' </summary>
    Sub New(ByVal rRect As Rectangle, ByVal GroupStatus As eGroupStatus)
        Rect = rRect
        Me.GroupStatus = GroupStatus
    End Sub

    ''' <summary>
    ''' None is 0, and a group keeps it until a status is given.
    ''' </summary>
    Enum eGroupStatus
        None
        Text
        Picture
        Nombre
    End Enum

End Class
#End Region

#Region "★②群を分割したもの"
<Serializable()> _
Public Class CPreTate
    Public Rect As Rectangle
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(Rectangle))> _
    Public PreMojiList As New ArrayList
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(CMeTilAnalyze.CTestMoji))> _
    Public TestMojiList As New ArrayList
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(COnceMoji))> _
    Public OnceMojiList As New ArrayList
    Public Angle As Double = 0.0
    Public bAngle As Boolean = False
    Public IsRubi As Boolean = False
    Public IsTitle As Boolean = False
    ''' <summary>
    ''' Starts True, whereas IsVisible in CCompTate has no initialiser and so starts False.
    ''' </summary>
    Public IsVisible As Boolean = True

    Sub New()

    End Sub

    Sub New(ByVal rRect As Rectangle)
        Rect = rRect
    End Sub
End Class

''' <summary>
''' Has the same fields and defaults as CPreTate, but the two are separate types, so a field
''' added to one is not seen through the other.
''' </summary>
<Serializable()> _
Public Class CPreYoko
    Public Rect As Rectangle
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(Rectangle))> _
    Public PreMojiList As New ArrayList
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(CMeTilAnalyze.CTestMoji))> _
    Public TestMojiList As New ArrayList
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(COnceMoji))> _
    Public OnceMojiList As New ArrayList
    Public Angle As Double = 0.0
    Public bAngle As Boolean = False
    Public IsRubi As Boolean = False
    Public IsTitle As Boolean = False
    Public IsVisible As Boolean = True
    Sub New()

    End Sub
    Sub New(ByVal rRect As Rectangle)
        Rect = rRect
    End Sub
End Class
#End Region

#Region "★③行や文字にまとめられたもの"
<Serializable()> _
Partial Public Class CCompTate
    Public Rect As Rectangle
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(CCompMoji))> _
    Public MojiList As ArrayList
    Public iPreTateIndex As Integer
    Public IsHead As Boolean
    Public IsFoot As Boolean
    Public IsAddCr As Boolean
    Public IsPageHead As Boolean
    Public IsPageFoot As Boolean
    Public IsDown As Boolean 
    Public IsVisible As Boolean
    Public IsPicture As Boolean


    ''' <summary>
    ''' Passes the rectangle's X, Y, Width and Height, along with the index, to the
    ''' five-argument constructor, so both constructors end in the same set-up.
    ''' </summary>
    Sub New(ByVal rRect As Rectangle, ByVal PreTateIndex As Integer)
        Me.New(rRect.X, rRect.Y, rRect.Width, rRect.Height, PreTateIndex)
    End Sub

    ''' <summary>
    ''' 行の矩形と元の成立前行の番号を指定し、空の文字リストで表示状態の行を作ります。
    ''' </summary>
    Sub New(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal PreTateIndex As Integer)
        Rect = New Rectangle(x, y, w, h)
        iPreTateIndex = PreTateIndex
        MojiList = New ArrayList
        IsVisible = True
    End Sub

    ''' <summary>
    ''' 読み込み用の空のコンストラクタ
    ''' </summary>
    Sub New()
        Me.New(0, 0, 0, 0, 0)
    End Sub

End Class

''' <summary>
''' 暫定文字：成立前行から切り出した１文字分の矩形。IsNullは空白のセルを示します。
''' </summary>
<Serializable()> _
Public Class COnceMoji
    Public Rect As Rectangle
    Public IsNull As Boolean

    Sub New()

    End Sub

    Sub New(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal rIsNull As Boolean)
        Me.New(New Rectangle(x, y, w, h), rIsNull)
    End Sub

    Sub New(ByVal rRect As Rectangle, ByVal rIsNull As Boolean)
        Rect = rRect
        IsNull = rIsNull
    End Sub
End Class

''' <summary>
''' 本縦書き文字：ルビ(COnceMoji)を伴う確定した１文字。禁則と表示の状態を持ちます。
''' </summary>
<Serializable()> _
Public Class CCompMoji
    Public Rect As Rectangle
    Public IsNull As Boolean
    Public IsUpKinsoku As Boolean
    Public IsDownKinsoku As Boolean
    Public IsLast As Boolean
    Public IsVisble As Boolean = True
    <System.Xml.Serialization.XmlArrayItemAttribute(GetType(COnceMoji))> _
    Public RubiList As New ArrayList
    Public Correl As Double

    Sub New()

    End Sub
End Class
#End Region
