Public Class CMeTilOption
    Implements ICloneable

#Region "■オプション項目ここから"
    ''' <summary>
    ''' MemberwiseClone makes a shallow copy. Booleans, enums, Integers and Color values are copied,
    ''' but the copy shares the same Font object in _リスト表示フォント with the original.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
    ''' <summary>
    ''' Each setting pairs an XmlIgnore property with a public field. XmlSerializer writes the
    ''' field, while the Category, Description and DefaultValue attributes serve a PropertyGrid that
    ''' shows the property. A Color or Font field, which XmlSerializer cannot write, is XmlIgnore too
    ''' and goes to the XML through a hidden property of its own (ARGB number, font text).
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("プレビュー")> _
    <System.ComponentModel.Description("プレスキャンや変換時に、処理画像をプレビューするかどうか設定します。")> _
    <System.ComponentModel.DefaultValue(GetType(eBool), "あり")> _
    Public Property 処理プレビュー() As eBool
        Get
            ' Converting Boolean to eBool turns True into -1, which is あり, and False into 0, which
            ' is なし.
            Return CType(_処理プレビュー, eBool)
        End Get
        Set(ByVal Value As eBool)
            ' CBool makes any nonzero value True, so あり (-1) stores True and なし stores False.
            _処理プレビュー = CBool(Value)
        End Set
    End Property
    Public _処理プレビュー As Boolean = True

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("プレビュー")> _
    <System.ComponentModel.Description("プレビュー表示のときの補間法を指定します。※綺麗な補間法を指定すると、それなりに速度が低下します。")> _
    <System.ComponentModel.DefaultValue(GetType(e補間法), "Low")> _
    Public Property プレビュー補間法() As e補間法
        Get
            Return _プレビュー補間法
        End Get
        Set(ByVal Value As e補間法)
            _プレビュー補間法 = Value
        End Set
    End Property
    ''' <summary>
    ''' Held as the enum itself rather than a Boolean, so XmlSerializer writes it as the member
    ''' name.
    ''' </summary>
    Public _プレビュー補間法 As e補間法 = e補間法.Low

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("全般")> _
    <System.ComponentModel.Description("画像の背景色を指定します。傾き補正やトリミング、リサイズで発生した余白は、この色で埋められます。")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "255, 255, 255, 255")> _
    Public Property 背景色() As Color
        Get
            Return _背景色
        End Get
        Set(ByVal Value As Color)
            _背景色 = Value
        End Set
    End Property
    ''' <summary>
    ''' Opaque white: alpha 255 with full red, green and blue.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public _背景色 As Color = Color.FromArgb(255, 255, 255, 255)
    <System.ComponentModel.Browsable(False)> _
    Public Property _背景色ARGB() As Integer
        Get
            Return _背景色.ToArgb
        End Get
        Set(ByVal Value As Integer)
            _背景色 = Color.FromArgb(Value)
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("グリッド")> _
    <System.ComponentModel.Description("グリッド表示時の間隔を指定します。")> _
    <System.ComponentModel.DefaultValue(50)> _
    Public Property グリッド間隔() As Integer
        Get
            Return _グリッド間隔
        End Get
        Set(ByVal Value As Integer)
            _グリッド間隔 = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 50, the same number as the DefaultValue attribute.
    ''' </summary>
    Public _グリッド間隔 As Integer = 50

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("グリッド")> _
    <System.ComponentModel.Description("グリッド線の色を指定します。")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "128, 240, 128, 128")> _
    Public Property グリッド色() As Color
        Get
            Return _グリッド色
        End Get
        Set(ByVal Value As Color)
            _グリッド色 = Value
        End Set
    End Property
    ''' <summary>
    ''' Alpha &amp;H80 is 128 of 255, so grid lines are drawn about half transparent.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public _グリッド色 As Color = Color.FromArgb(&H80, &HF0, &H80, &H80)
    <System.ComponentModel.Browsable(False)> _
    Public Property _グリッド色ARGB() As Integer
        Get
            Return _グリッド色.ToArgb
        End Get
        Set(ByVal Value As Integer)
            _グリッド色 = Color.FromArgb(Value)
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("グリッド")> _
    <System.ComponentModel.Description("中心線の色を指定します。")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "128, 139, 0, 0")> _
    Public Property 中心色() As Color
        Get
            Return _中心色
        End Get
        Set(ByVal Value As Color)
            _中心色 = Value
        End Set
    End Property
    ''' <summary>
    ''' Also uses alpha 128, here with red &amp;H8B and no green or blue.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public _中心色 As Color = Color.FromArgb(&H80, &H8B, 0, 0)
    <System.ComponentModel.Browsable(False)> _
    Public Property _中心色ARGB() As Integer
        Get
            Return _中心色.ToArgb
        End Get
        Set(ByVal Value As Integer)
            _中心色 = Color.FromArgb(Value)
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("全般")> _
    <System.ComponentModel.Description("入力フォルダを選択したとき、入力フォルダ直下に「!変換データ」の名称で出力フォルダを自動生成するかどうか設定します。")> _
    <System.ComponentModel.DefaultValue(GetType(eBool), "あり")> _
    Public Property 出力フォルダ自動生成() As eBool
        Get
            Return CType(_出力フォルダ自動生成, eBool)
        End Get
        Set(ByVal Value As eBool)
            _出力フォルダ自動生成 = CBool(Value)
        End Set
    End Property
    ''' <summary>
    ''' Starts True, matching the あり default shown in the grid.
    ''' </summary>
    Public _出力フォルダ自動生成 As Boolean = True

    ''' <summary>
    ''' A new 9-point regular Font is made for every CMeTilOption instance. It is declared before
    ''' its property but serves as the backing field like the others.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public _リスト表示フォント As Font = New Font("MS UI Gothic", 9, FontStyle.Regular, GraphicsUnit.Point)
    <System.ComponentModel.Browsable(False)> _
    Public Property _リスト表示フォント文字列() As String
        Get
            Return New FontConverter().ConvertToInvariantString(_リスト表示フォント)
        End Get
        Set(ByVal value As String)
            _リスト表示フォント = New FontConverter().ConvertFromInvariantString(value)
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("リスト表示")> _
    <System.ComponentModel.Description("リスト表示のフォントを設定します。")> _
    <System.ComponentModel.DefaultValue(GetType(Font), "MS UI Gothic, 9pt")> _
    Public Property リスト表示フォント() As Font
        Get
            Return _リスト表示フォント
        End Get
        Set(ByVal value As Font)
            _リスト表示フォント = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("リスト表示")> _
    <System.ComponentModel.Description("ファイル名を偶数ページなら青文字、奇数ページなら赤文字で明示します。ファイル名から数値を抽出して判定しますので、判定に失敗した場合は黒文字で明示します。")> _
    <System.ComponentModel.DefaultValue(GetType(eBool), "あり")> _
    Public Property 奇数偶数ページ明示() As eBool
        Get
            Return CType(_奇数偶数ページ明示, eBool)
        End Get
        Set(ByVal value As eBool)
            _奇数偶数ページ明示 = CBool(value)
        End Set
    End Property
    ''' <summary>
    ''' Starts True, so odd and even page names are coloured unless the user switches this off.
    ''' </summary>
    Public _奇数偶数ページ明示 As Boolean = True

    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("全般")> _
    <System.ComponentModel.Description("画像解析を行う際の、優先タイプを設定します。優先タイプを正しく設定することで解析処理が短くて済みます。")> _
    <System.ComponentModel.DefaultValue(GetType(e優先タイプ), "右綴じ本")> _
    Public Property 優先タイプ() As e優先タイプ
        Get
            Return _優先タイプ
        End Get
        Set(ByVal value As e優先タイプ)
            _優先タイプ = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 右綴じ本, the first member of e優先タイプ, with value 0.
    ''' </summary>
    Public _優先タイプ As e優先タイプ = e優先タイプ.右綴じ本


    <System.Xml.Serialization.XmlIgnore()> _
    <System.ComponentModel.Category("全般")> _
    <System.ComponentModel.Description("読み込み完了後に、すぐに再配置を行いたい場合に設定します。")> _
    <System.ComponentModel.DefaultValue(GetType(eBool), "なし")> _
    Public Property 読み込み即再配置() As eBool
        Get
            Return CType(_読み込み即再配置, eBool)
        End Get
        Set(ByVal value As eBool)
            _読み込み即再配置 = CBool(value)
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other switches, this one starts False, matching its なし default.
    ''' </summary>
    Public _読み込み即再配置 As Boolean = False

#End Region


#Region "■列挙体"

    ''' <summary>
    ''' あり is -1 because Visual Basic's True converts to -1. This is what lets CType and CBool move
    ''' between eBool and Boolean without loss.
    ''' </summary>
    Public Enum eBool
        なし = 0
        あり = -1
    End Enum

    ''' <summary>
    ''' Members take the values 0 through 6 in declaration order, with なし as 0.
    ''' </summary>
    Public Enum eResize
        なし
        幅のみ固定
        高さのみ固定
        幅優先配置
        高さ優先配置
        中央配置
        縦横比無視
    End Enum

    Public Enum e優先タイプ
        右綴じ本
        左綴じ本
    End Enum

    ''' <summary>
    ''' Values also follow declaration order, from Low as 0 to HighQualityBicubic as 6. The names
    ''' match System.Drawing.Drawing2D.InterpolationMode members, but the numbers here are this
    ''' enum's own.
    ''' </summary>
    Public Enum e補間法
        Low
        NearestNeighbor
        Bilinear
        Bicubic
        High
        HighQualityBilinear
        HighQualityBicubic
    End Enum
#End Region
End Class
