Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.Win32

''' <summary>
''' Holds every option for one run as public fields, plus one property per option for the property
''' grid. Each property carries XmlIgnoreAttribute, so SaveXml and LoadXml persist the
''' underscore-prefixed fields themselves, using the field names as XML element names. No
''' constructor is declared, so a new instance starts with 0, False, Nothing and first enum members
''' until values are assigned. DefaultValueAttribute never assigns anything.
''' </summary>
Public Class CMeTilSetting
    Implements ICloneable

#Region "列挙体"
    '定義をCMeTilSettingに移行してプロパティで使用する
    Public Enum eBool
        なし = 0
        あり = -1
    End Enum
    ''' <summary>
    ''' Members take 0, 1 and 2 in declared order, so a fresh instance reads 中央下 until _ノンブル種類 is
    ''' assigned or loaded. XML stores the member name, not the number.
    ''' </summary>
    Public Enum eノンブル種類
        中央下
        左右下
        左右上
    End Enum
    ''' <summary>
    ''' Values are 0 to 3 in declared order, and rotation is in 90-degree steps. The first three
    ''' names and numbers match e自動挿絵回転, which lacks 上下逆.
    ''' </summary>
    Public Enum e回転
        なし
        時計回り
        反時計回り
        上下逆
    End Enum
    ''' <summary>
    ''' Picks which colour channel is read when input pages are binarised; the threshold fields
    ''' below are compared against that channel.
    ''' </summary>
    Public Enum eCH
        R
        G
        B
    End Enum
    ''' <summary>
    ''' Chooses which spacing field applies: 行間ピクセル is an absolute pixel gap, and 行間割合 is a
    ''' percentage of character width. For example, 文字割合 with 65 and a 40-pixel character gives a
    ''' gap of about 26 pixels.
    ''' </summary>
    Public Enum e行間タイプ
        ピクセル
        文字割合
    End Enum
    Public Enum eリサイズ
        なし
        横固定
        縦固定
        全体
    End Enum
    ''' <summary>
    ''' Ordinals here run Low=0 to HighQualityBicubic=6 and do not match
    ''' System.Drawing.Drawing2D.InterpolationMode, where Low is 1 and 0 is Default. A plain cast
    ''' would turn Low into Default, so conversion must go through GetInterpolationMode.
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
    ''' <summary>
    ''' Only consulted when output depth is 1 to 4 bits; 24-bit and 8-bit output carry no dithering
    ''' choice.
    ''' </summary>
    Public Enum eディザ
        ディザなし
        パターンディザ
        誤差分散
    End Enum
    ''' <summary>
    ''' Names the reduction to grey: one of the three channels alone, or 心理物理量, a perceptual
    ''' weighting of all three.
    ''' </summary>
    Public Enum eグレースケール
        Rチャンネル
        Gチャンネル
        Bチャンネル
        心理物理量
    End Enum
    ''' <summary>
    ''' Same first three members and numbers as e回転; only a half-turn is missing.
    ''' </summary>
    Public Enum e自動挿絵回転
        なし
        時計回り
        反時計回り
    End Enum
    ''' <summary>
    ''' なし (0) places no ruler; the other four pick bar or corner marks at top or bottom.
    ''' </summary>
    Public Enum eルーラー種類
        なし
        上棒
        下棒
        上角
        下角
    End Enum
    ''' <summary>
    ''' Each value equals its bits per pixel, so CInt(C4bit) is 4 and gives 2^4 = 16 levels. Code
    ''' can use the number directly instead of mapping names to depths.
    ''' </summary>
    Public Enum e色深度
        C24bit = 24
        C8bit = 8
        C4bit = 4
        C2bit = 2
        C1bit = 1
    End Enum
    ''' <summary>
    ''' Per-page-kind format for mixed output. JPEG to TIFF keep ordinals 0 to 4, the same as in
    ''' e画像形式, so a cast between the two enums keeps meaning for these five.
    ''' </summary>
    Public Enum e画像形式2
        JPEG
        PNG
        BMP
        GIF
        TIFF
    End Enum
    ''' <summary>
    ''' Values 0 to 4 are single image files. PDF, LRF, Lha and Zip bundle pages into one container.
    ''' 複合 hands the format choice to the カラーページ_, 挿絵ページ_ and 本文ページ_ fields per page kind.
    ''' </summary>
    Public Enum e画像形式
        JPEG
        PNG
        BMP
        GIF
        TIFF
        PDF
        LRF
        Lha
        Zip
        複合
    End Enum
#End Region


    '解析時.Clone用サブカテゴリ
#Region "解析時カテゴリ"

#Region "分布解析設定"
    ''' <summary>
    ''' Starting character width in pixels, used until the analysis measures a real one. Widths
    ''' below _分布_無効文字幅 make a group count as an illustration instead of text.
    ''' </summary>
    Public _分布_初期仮定文字幅 As Integer
    Public _分布_無効文字幅 As Integer

    Public _分布_グループ領域縦しきい値 As Integer
    Public _分布_グループ領域縦融合距離 As Integer

    Public _分布_グループ領域横しきい値 As Integer

    Public _分布_左右ノンブル制限高さ As Integer

    ''' <summary>
    ''' Ratios in this block are fractions of the measured character width, not pixels. With a
    ''' 40-pixel width, 0.35 treats columns within 14 pixels as adjacent.
    ''' </summary>
    Public _分布_行間隣接しきい値 As Single

    ''' <summary>
    ''' With the defaults 0.25 and 0.6 and a 40-pixel character, a column 10 to 24 pixels wide is
    ''' taken as ruby.
    ''' </summary>
    Public _分布_ルビ幅下限 As Single
    Public _分布_ルビ幅上限 As Single

    ''' <summary>
    ''' With 1.2 and 2 at a 40-pixel character, columns 48 to 80 pixels wide count as widened by
    ''' ruby, and wider ones as several merged lines.
    ''' </summary>
    Public _分布_文字幅広検出下限 As Single
    Public _分布_文字幅広検出上限 As Single

    ''' <summary>
    ''' Tolerance band for a normal column: 0.9 to 1.1 of a 40-pixel character accepts 36 to 44
    ''' pixels.
    ''' </summary>
    Public _分布_文字幅下限 As Single
    Public _分布_文字幅上限 As Single

    ''' <summary>
    ''' Fields tagged 'eBool are stored as Boolean but shown as eBool by their properties. XML
    ''' therefore holds true or false, while the grid shows あり or なし.
    ''' </summary>
    Public _分布_字間微調整 As Boolean 'eBool

    Public _分布_不要スペース刈り取り As Boolean 'eBool

    Public _分布_ルビ巻き込み分離 As Boolean 'eBool
    Public _分布_ルビ再配置 As Boolean 'eBool
#End Region

    ''' <summary>
    ''' Unlike the other ratio fields, this Single is exposed by a Single property, so the grid
    ''' edits it as a number and no string parsing is involved.
    ''' </summary>
    Public _暫定_上下グループ融合割合 As Single
    Public _暫定_上下文字判定 As Boolean 'eBool
    Public _暫定_成立前文字分類 As Boolean 'eBool
    Public _暫定_３融合分離 As Boolean 'eBool
    Public _暫定_一文字行グループ削除 As Boolean 'eBool
    Public _暫定_ノンブル再調整 As Boolean 'eBool

    ''' <summary>
    ''' Pixel size below which specks are ignored during illustration detection. _領域膨張サイズ then grows
    ''' each detected area by that many pixels to recover grey edge pixels lost by binarisation.
    ''' </summary>
    Public _除外ゴミサイズ As Integer
    Public _領域膨張サイズ As Integer

    ''' <summary>
    ''' The correction limits are angles: a page whose measured skew falls outside the
    ''' lower-to-upper band (0.05 to 2 by default) is left unrotated, and _傾き検出文字数 sets how many
    ''' characters the angle is measured over.
    ''' </summary>
    Public _傾き補正 As Boolean 'eBool
    Public _傾き補間法 As CMeTilSetting.e補間法
    Public _傾き検出文字数 As Integer
    Public _傾き補正下限 As Single
    Public _傾き補正上限 As Single

    Public _自動レベル調整 As Boolean 'eBool

    ''' <summary>
    ''' Pixels whose value on _モノクロ評価CH lies between the lower and upper limits count as black,
    ''' everything else white. _モノクロ反転 inverts that result.
    ''' </summary>
    Public _モノクロしきい値上限 As Integer
    Public _モノクロしきい値下限 As Integer
    Public _モノクロ反転 As Boolean 'eBool
    Public _モノクロ評価CH As CMeTilSetting.eCH

    Public _カラーページ検出サンプル数 As Integer

    Public _読み込みエラー表示 As Boolean 'eBool
#End Region

#Region "領域検出"
    ''' <summary>
    ''' Detection settings for raw regions. _融合回数 caps merge passes, and _融合縦書き幅割合 is a fraction of
    ''' the estimated column width, stored as Single.
    ''' </summary>
    Public _ゴミしきい値 As Integer
    Public _隣接しきい値 As Integer
    Public _融合回数 As Integer
    Public _融合縦書き幅割合 As Single

    ''' <summary>
    ''' Pixel bands at each page edge that detection never looks at, so dirt along scan borders is
    ''' not mistaken for content.
    ''' </summary>
    Public _スキャン範囲_余白上 As Integer
    Public _スキャン範囲_余白下 As Integer
    Public _スキャン範囲_余白左 As Integer
    Public _スキャン範囲_余白右 As Integer
#End Region

    'ノンブル
#Region "ノンブル"

    ''' <summary>
    ''' _ノンブル補正制限 is a pixel limit: a page whose computed shift exceeds it keeps its original
    ''' position rather than being moved.
    ''' </summary>
    Public _ノンブル補正 As Boolean 'eBool
    Public _ノンブル種類 As eノンブル種類
    Public _ノンブル補正制限 As Integer

    ''' <summary>
    ''' Prescan skips the first _プレスキャン時スキップ数 files, then samples _プレスキャン時サンプル数 files. With 20 and
    ''' 10, files 21 to 30 are read first, and more if no page number is found.
    ''' </summary>
    Public _プレスキャン時スキップ数 As Integer
    Public _プレスキャン時サンプル数 As Integer
    Public _ノンブル再配置 As Boolean

    ''' <summary>
    ''' Warning rule for prescan: after this many pages without the expected count of page numbers,
    ''' a warning is raised; a page count of 0 turns it off.
    ''' </summary>
    Public _ノンブル指定ミス警告ページ数 As Integer
    Public _ノンブル指定ミス警告ノンブル数 As Integer
#End Region
    '-CMeTilSetting
#Region "その他"
    ''' <summary>
    ''' MemberwiseClone gives a shallow copy. Every field is a value type, an enum, a Size structure
    ''' or an immutable String, so changing a field on the clone never alters the original. Callers
    ''' must cast the Object back to CMeTilSetting.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone
    End Function
#End Region

#Region "Output"

    ''' <summary>
    ''' Size is a structure, so assigning it through the property copies width and height. Changing
    ''' a local copy's Width does not write back here.
    ''' </summary>
    Public _出力画像サイズ As Size
    ''' <summary>
    ''' Percentage scale; the page stays at _出力画像サイズ while layout runs at the inverse scale, so 100
    ''' means no scaling.
    ''' </summary>
    Public _出力画像拡大率 As Integer

    Public _出力補間法 As CMeTilSetting.e補間法

    Public _出力余白左 As Integer
    Public _出力余白右 As Integer
    Public _出力余白上 As Integer
    Public _出力余白下 As Integer

    ''' <summary>
    ''' Margins are pixels inside the output page where nothing is placed. The bottom margin also
    ''' receives the relocated page number.
    ''' </summary>
    Public _しおり適用 As Boolean 'eBool

    Public _段下げ高さ As Integer
    Public _字間 As Integer
    Public _行間タイプ As e行間タイプ
    Public _行間ピクセル As Integer
    Public _行間割合 As Integer

    Public _ページ番号付加 As Boolean 'eBool

    ''' <summary>
    ''' When this is 複合, the _カラーページ_, _挿絵ページ_ and _本文ページ_ groups below decide format, depth,
    ''' quality, dither and grey method for each page kind instead of the single settings here.
    ''' </summary>
    Public _出力画像形式 As CMeTilSetting.e画像形式
    Public _出力画像色深度 As CMeTilSetting.e色深度
    Public _Jpegクオリティ As Integer
    Public _ディザ As eディザ
    Public _グレースケール As eグレースケール

    Public _出力画像回転 As e回転
    Public _再配置時背景色 As Boolean 'eBool
    Public _再配置時領域最小化 As Boolean 'eBool

    Public _挿絵遅延配置 As Boolean 'eBool
    Public _挿絵遅延時見開き結合 As Boolean 'eBool
    Public _自動挿絵回転 As e自動挿絵回転
    Public _ルーラー配置 As eルーラー種類

    ''' <summary>
    ''' Pages at least _内部リサイズ有効高さ tall are scaled to _内部リサイズ高さ before analysis. With 1500 and 1000,
    ''' a 2400-pixel page is analysed at 1000 pixels (factor about 0.42), while a 1200-pixel page is
    ''' analysed as is.
    ''' </summary>
    Public _内部リサイズ処理 As Boolean 'eBool
    Public _内部リサイズ高さ As Integer    'ピクセル
    Public _内部リサイズ有効高さ As Integer   '以上
    Public _内部リサイズ補間法 As CMeTilSetting.e補間法

    Public _カラーページ_画像形式 As CMeTilSetting.e画像形式2
    Public _カラーページ_色深度 As CMeTilSetting.e色深度
    Public _カラーページ_Jpegクオリティ As Integer
    Public _カラーページ_ディザ As eディザ
    Public _カラーページ_グレースケール As eグレースケール

    Public _挿絵ページ_画像形式 As CMeTilSetting.e画像形式2
    Public _挿絵ページ_色深度 As CMeTilSetting.e色深度
    Public _挿絵ページ_Jpegクオリティ As Integer
    Public _挿絵ページ_ディザ As eディザ
    Public _挿絵ページ_グレースケール As eグレースケール

    Public _本文ページ_画像形式 As CMeTilSetting.e画像形式2
    Public _本文ページ_色深度 As CMeTilSetting.e色深度
    Public _本文ページ_Jpegクオリティ As Integer
    Public _本文ページ_ディザ As eディザ
    Public _本文ページ_グレースケール As eグレースケール

#End Region

#Region "圧縮設定"

    ''' <summary>
    ''' Kept as String because one valid choice is the letter a (automatic), not a number.
    ''' </summary>
    Public _圧縮_Lha圧縮方式 As String
    ''' <summary>
    ''' Zip level from 0 (store) to 9 (smallest). No range check is applied here or in its property.
    ''' </summary>
    Public _圧縮_Zip圧縮率 As Integer
    Public _圧縮_unzip32ダメ文字対策 As Boolean 'eBool

#End Region

#Region "ページ分割"

    ''' <summary>
    ''' File-splitting settings for container output: one file per _ページ分割_ページ分割数 pages, with a
    ''' counter of _ページ分割_連番桁数 digits joined to the name by _ページ分割_連番接続文字.
    ''' </summary>
    Public _ページ分割 As Boolean
    Public _ページ分割_ページ分割数 As Integer
    Public _ページ分割_連番桁数 As Integer
    Public _ページ分割_連番接続文字 As String

#End Region

#Region "連番"
    ''' <summary>
    ''' Output file names are built from a prefix and a zero-padded counter. The 1-to-10 clamp on
    ''' digit count lives only in the 連番桁数 setter, so a value written straight to the field, as XML
    ''' loading does, is not clamped.
    ''' </summary>
    Public _連番先頭文字 As String
    Public _連番桁数 As Integer
    Public _連番反転 As Boolean
#End Region

#Region "CMeTilSettingへのバイパスプロパティ"
#Region "ページ分割"
#Region "ページ分割"
    ''' <summary>
    ''' Wraps a Boolean field as eBool. The getter turns True into -1, which is あり, and False into
    ''' 0, which is なし. The setter turns あり back into True and なし into False. That mapping is why
    ''' eBool.あり is -1, the numeric value of True.
    ''' </summary>
    <CategoryAttribute("ページ分割設定"), _
    DescriptionAttribute("PDFやLRF、圧縮ファイルを出力するときの、連番分割を実行するかどうか設定します。"), _
    DefaultValueAttribute(GetType(eBool), "なし"), _
    XmlIgnoreAttribute()> _
    Public Property ページ分割() As CMeTilSetting.eBool
        Get
            Return _ページ分割
        End Get
        Set(ByVal value As CMeTilSetting.eBool)
            _ページ分割 = value
        End Set
    End Property


#End Region
#Region "ページ分割数"
    ''' <summary>
    ''' Pages per output file when splitting is on. The setter stores any integer unchecked,
    ''' including 0 or negatives.
    ''' </summary>
    <CategoryAttribute("ページ分割設定"), _
    DescriptionAttribute("PDFやLRF、圧縮ファイルを出力するとき、指定ページ毎にファイルを分割します。"), _
    DefaultValueAttribute(GetType(Integer), "50"), _
    XmlIgnoreAttribute()> _
    Public Property ページ分割数() As Integer
        Get
            Return _ページ分割_ページ分割数
        End Get
        Set(ByVal Value As Integer)
            _ページ分割_ページ分割数 = Value
        End Set
    End Property
#End Region
#Region "ページ分割_連番桁数"
    ''' <summary>
    ''' Counter width for split files; unlike 連番桁数, no clamping is applied.
    ''' </summary>
    <CategoryAttribute("ページ分割設定"), _
    DescriptionAttribute("ファイル分割時の連番桁数を指定します。"), _
    DefaultValueAttribute(GetType(Integer), "3"), _
    XmlIgnoreAttribute()> _
    Public Property ページ分割_連番桁数() As Integer
        Get
            Return _ページ分割_連番桁数
        End Get
        Set(ByVal Value As Integer)
            _ページ分割_連番桁数 = Value
        End Set
    End Property
#End Region
#Region "ページ分割_連番接続文字"
    ''' <summary>
    ''' Separator text is stored as given; Nothing or an empty string is accepted.
    ''' </summary>
    <CategoryAttribute("ページ分割設定"), _
    DescriptionAttribute("ファイル分割時の連番区切り記号を指定します。"), _
    DefaultValueAttribute(GetType(String), "_"), _
    XmlIgnoreAttribute()> _
    Public Property ページ分割_連番接続文字() As String
        Get
            Return _ページ分割_連番接続文字
        End Get
        Set(ByVal Value As String)
            _ページ分割_連番接続文字 = Value
        End Set
    End Property
#End Region

#End Region

#Region "圧縮設定"
#Region "Lha圧縮方式"
    ''' <summary>
    ''' Any text is accepted and passed on unchanged; nothing here checks it against the listed
    ''' choices.
    ''' </summary>
    <CategoryAttribute("圧縮設定"), _
    DescriptionAttribute("Lha圧縮方式を指定します。※率ではないので注意" & vbNewLine & "0:無圧縮/2:LHA Ver2.13互換/4:LHA Ver2.6x互換/a:自動選択"), _
    DefaultValueAttribute(GetType(String), "2"), _
    XmlIgnoreAttribute()> _
    Public Property Lha圧縮方式() As String
        Get
            Return _圧縮_Lha圧縮方式
        End Get
        Set(ByVal Value As String)
            _圧縮_Lha圧縮方式 = Value
        End Set
    End Property
#End Region
#Region "Zip圧縮率"
    ''' <summary>
    ''' Stored without a range check, so values outside 0 to 9 reach the compressor unchanged.
    ''' </summary>
    <CategoryAttribute("圧縮設定"), _
    DescriptionAttribute("Zip圧縮率を指定します。" & vbNewLine & _
    "0:圧縮しない/1:一番速い(圧縮率最小)/9:一番遅い(圧縮率最大)"), _
    DefaultValueAttribute(GetType(Integer), "6"), _
    XmlIgnoreAttribute()> _
    Public Property Zip圧縮率() As Integer
        Get
            Return _圧縮_Zip圧縮率
        End Get
        Set(ByVal Value As Integer)
            _圧縮_Zip圧縮率 = Value
        End Set
    End Property
#End Region
#Region "unzip32ダメ文字対策"
    ''' <summary>
    ''' The same Boolean-to-eBool mapping as ページ分割: あり stores True and なし stores False.
    ''' </summary>
    <CategoryAttribute("圧縮設定"), _
    DescriptionAttribute("圧縮されたファイルに'['や']'を使用している際、" & _
                         "UNZIP32.DLLではダメ字となり解凍できないので、'?'に置き換えて処理します。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property unzip32ダメ文字対策() As CMeTilSetting.eBool
        Get
            Return _圧縮_unzip32ダメ文字対策
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _圧縮_unzip32ダメ文字対策 = Value
        End Set
    End Property
#End Region

#End Region

#Region "高速解析"

#Region "内部リサイズ処理"
    ''' <summary>
    ''' Master switch for the resize pair below; with なし the height settings are ignored by the rule
    ''' the descriptions give.
    ''' </summary>
    <CategoryAttribute("高速解析"), _
    DescriptionAttribute("解析を行う際、プログラム内部で元画像をリサイズしてから解析するかどうか設定します。" & _
    "設定すると高速に処理できる可能性があります。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 内部リサイズ処理() As CMeTilSetting.eBool
        Get
            Return _内部リサイズ処理
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _内部リサイズ処理 = Value
        End Set
    End Property
#End Region

#Region "内部リサイズ高さ"
    ''' <summary>
    ''' Target height in pixels for the internal resize; width presumably follows the page's aspect
    ''' ratio, which this class does not fix.
    ''' </summary>
    <CategoryAttribute("高速解析"), _
    DescriptionAttribute("内部リサイズ処理を行う際の、リサイズ画像の高さを設定します。"), _
    DefaultValueAttribute(1000), _
    XmlIgnoreAttribute()> _
    Public Property 内部リサイズ高さ() As Integer
        Get
            Return _内部リサイズ高さ
        End Get
        Set(ByVal Value As Integer)
            _内部リサイズ高さ = Value
        End Set
    End Property
#End Region

#Region "内部リサイズ有効高さ"
    ''' <summary>
    ''' Threshold in pixels: pages shorter than this skip internal resizing even when it is on.
    ''' </summary>
    <CategoryAttribute("高速解析"), _
    DescriptionAttribute("内部リサイズ処理を行う際の、指定サイズ以上の画像のみ対象とします。"), _
    DefaultValueAttribute(1500), _
    XmlIgnoreAttribute()> _
    Public Property 内部リサイズ有効高さ() As Integer
        Get
            Return _内部リサイズ有効高さ
        End Get
        Set(ByVal Value As Integer)
            _内部リサイズ有効高さ = Value
        End Set
    End Property
#End Region

#Region "内部リサイズ補間法"
    ''' <summary>
    ''' Stored as e補間法; GetInterpolationMode turns it into the GDI+ mode when drawing.
    ''' </summary>
    <CategoryAttribute("高速解析"), _
    DescriptionAttribute("内部リサイズ処理を行う際の補間法を設定します。"), _
    DefaultValueAttribute(GetType(CMeTilSetting.e補間法), "High"), _
    XmlIgnoreAttribute()> _
    Public Property 内部リサイズ補間法() As CMeTilSetting.e補間法
        Get
            Return _内部リサイズ補間法
        End Get
        Set(ByVal Value As CMeTilSetting.e補間法)
            _内部リサイズ補間法 = Value
        End Set
    End Property
#End Region

#End Region

#Region "文書領域検出"
    ''' <summary>
    ''' Threshold in pages for the missed-page-number warning; paired with the count below.
    ''' </summary>
    <CategoryAttribute("文書領域検出"), _
    DescriptionAttribute("小説優先でプレスキャンを行ったとき、指定ページ数に至ってもノンブルを検出できない場合に、警告をするかどうかをページ数で設定します。0を指定した場合は警告しません。"), _
    DefaultValueAttribute(30), _
    XmlIgnoreAttribute()> _
    Public Property ノンブル指定ミス警告ページ数() As Integer
        Get
            Return _ノンブル指定ミス警告ページ数
        End Get
        Set(ByVal Value As Integer)
            _ノンブル指定ミス警告ページ数 = Value
        End Set
    End Property

    ''' <summary>
    ''' Number of page numbers expected within the page window above before the warning is withheld.
    ''' </summary>
    <CategoryAttribute("文書領域検出"), _
    DescriptionAttribute("小説優先でプレスキャンを行ったとき、指定ページ数に至ってもノンブルを検出できない場合に、警告をする場合の規定ノンブル数を設定します。"), _
    DefaultValueAttribute(5), _
    XmlIgnoreAttribute()> _
    Public Property ノンブル指定ミス警告ノンブル数() As Integer
        Get
            Return _ノンブル指定ミス警告ノンブル数
        End Get
        Set(ByVal Value As Integer)
            _ノンブル指定ミス警告ノンブル数 = Value
        End Set
    End Property

#End Region

#Region "傾き"

#Region "傾き補正"
    ''' <summary>
    ''' Boolean field behind an eBool face, as with the other switches.
    ''' </summary>
    <CategoryAttribute("傾き"), _
    DescriptionAttribute("ページの傾きを補正して保存します。" & _
    "※「傾き補正のみ」に設定すると、再配置変換は行なわず、傾き補正済み画像データを保存します。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 傾き補正() As CMeTilSetting.eBool
        Get
            Return _傾き補正
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _傾き補正 = Value
        End Set
    End Property
#End Region

#Region "傾き補正"
    ''' <summary>
    ''' Number of characters of text used to measure the skew angle.
    ''' </summary>
    <CategoryAttribute("傾き"), _
    DescriptionAttribute("傾き角度を計算するときの、対象となる文章の文字数指定します。"), _
    DefaultValueAttribute(20), _
    XmlIgnoreAttribute()> _
    Public Property 傾き検出文字数() As Integer
        Get
            Return _傾き検出文字数
        End Get
        Set(ByVal Value As Integer)
            _傾き検出文字数 = Value
        End Set
    End Property
#End Region

#Region "傾き補正下限"
    ''' <summary>
    ''' Exposes a Single field as String, so the grid edits it as text. The getter formats the
    ''' number and the setter parses the text, both in the current culture. For example, "0.05"
    ''' stores 0.05; text that cannot be parsed makes the assignment throw InvalidCastException.
    ''' </summary>
    <CategoryAttribute("傾き"), _
    DescriptionAttribute("傾き補正する角度の下限を指定します。"), _
    DefaultValueAttribute("0.05"), _
    XmlIgnoreAttribute()> _
    Public Property 傾き補正下限() As String
        Get
            Return _傾き補正下限
        End Get
        Set(ByVal Value As String)
            _傾き補正下限 = Value
        End Set
    End Property
#End Region

#Region "傾き補正上限"
    ''' <summary>
    ''' Same String-over-Single conversion as the lower limit. The setter does not check that upper
    ''' is at least lower.
    ''' </summary>
    <CategoryAttribute("傾き"), _
    DescriptionAttribute("傾き補正する角度の上限を指定します。"), _
    DefaultValueAttribute("2"), _
    XmlIgnoreAttribute()> _
    Public Property 傾き補正上限() As String
        Get
            Return _傾き補正上限
        End Get
        Set(ByVal Value As String)
            _傾き補正上限 = Value
        End Set
    End Property
#End Region

#Region "傾き補間法"
    ''' <summary>
    ''' Interpolation for the rotation used in skew correction; converted through
    ''' GetInterpolationMode.
    ''' </summary>
    <CategoryAttribute("傾き"), _
    DescriptionAttribute("傾き補正のときの補間法を指定します。" & _
    "※綺麗な補間法を指定すると、それなりに速度が低下します。"), _
    DefaultValueAttribute(GetType(e補間法), "HighQualityBicubic"), _
    XmlIgnoreAttribute()> _
    Public Property 傾き補間法() As CMeTilSetting.e補間法
        Get
            Return _傾き補間法
        End Get
        Set(ByVal Value As CMeTilSetting.e補間法)
            _傾き補間法 = Value
        End Set
    End Property
#End Region

#End Region

#Region "Input"

#Region "モノクロしきい値上限"
    ''' <summary>
    ''' No DefaultValueAttribute is given, so the grid has no default to reset to. The two limits
    ''' are stored independently with no ordering check.
    ''' </summary>
    <CategoryAttribute("Input"), _
    DescriptionAttribute("画像読み込み時に、内部的にモノクロ化を行うときの、しきい値です。" & _
    "上限と下限の間の値を「黒」とし、その他を「白」と判断します。" & _
    "モノクロ化したときドットがあるかないかで" & _
    "画像認識を行っているので、適切な値を設定してください。" & _
    "大きな値だとノイズが乗りますし、小さい値だと画像の一部が欠けて認識されます。"), _
    XmlIgnoreAttribute()> _
    Public Property モノクロしきい値上限() As Integer
        Get
            Return _モノクロしきい値上限
        End Get
        Set(ByVal Value As Integer)
            _モノクロしきい値上限 = Value
        End Set
    End Property
#End Region

#Region "モノクロしきい値下限"
    ''' <summary>
    ''' Lower bound of the black band; a value above the upper limit is stored as is.
    ''' </summary>
    <CategoryAttribute("Input"), _
    DescriptionAttribute("画像読み込み時に、内部的にモノクロ化を行うときの、しきい値です。" & _
    "上限と下限の間の値を「黒」とし、その他を「白」と判断します。" & _
    "モノクロ化したときドットがあるかないかで" & _
    "画像認識を行っているので、適切な値を設定してください。" & _
    "大きな値だとノイズが乗りますし、小さい値だと画像の一部が欠けて認識されます。"), _
    XmlIgnoreAttribute()> _
    Public Property モノクロしきい値下限() As Integer
        Get
            Return _モノクロしきい値下限
        End Get
        Set(ByVal Value As Integer)
            _モノクロしきい値下限 = Value
        End Set
    End Property
#End Region

#Region "モノクロ評価CH"
    ''' <summary>
    ''' Only R, G or B can be chosen; monochrome evaluation reads one channel, never a blend.
    ''' </summary>
    <CategoryAttribute("Input"), _
    DescriptionAttribute("画像読み込み時に、内部的にモノクロ化を行うときのチャンネルを指定します。"), _
    DefaultValueAttribute(GetType(CMeTilSetting.eCH), "R"), _
    XmlIgnoreAttribute()> _
    Public Property モノクロ評価CH() As CMeTilSetting.eCH
        Get
            Return _モノクロ評価CH
        End Get
        Set(ByVal Value As CMeTilSetting.eCH)
            _モノクロ評価CH = Value
        End Set
    End Property
#End Region

#Region "モノクロ反転"
    ''' <summary>
    ''' Inverts the black/white decision; the field is Boolean behind an eBool face.
    ''' </summary>
    <CategoryAttribute("Input"), _
    DescriptionAttribute("画像読み込み時に、内部的にモノクロ化を反転して処理します。"), _
    DefaultValueAttribute(GetType(CMeTilSetting.eBool), "なし"), _
    XmlIgnoreAttribute()> _
    Public Property モノクロ反転() As CMeTilSetting.eBool
        Get
            Return _モノクロ反転
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _モノクロ反転 = Value
        End Set
    End Property
#End Region

#Region "自動レベル調整"
    ''' <summary>
    ''' Boolean field switched through eBool; no default attribute is declared.
    ''' </summary>
    <CategoryAttribute("Input"), _
    DescriptionAttribute("画像読み込み時に、レベル調整を行います。" & _
    "画像が薄いときに使用してください。" & _
    "※但し、変換が遅くなります。"), _
    XmlIgnoreAttribute()> _
    Public Property 自動レベル調整() As CMeTilSetting.eBool
        Get
            Return _自動レベル調整
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _自動レベル調整 = Value
        End Set
    End Property
#End Region

#Region "カラーページ検出サンプル数"
    ''' <summary>
    ''' Count of samples taken when deciding whether a page is in colour.
    ''' </summary>
    <CategoryAttribute("Input"), _
    DescriptionAttribute("読み込み画像がカラーページであるか検出するときの、サンプル数を設定します。"), _
    DefaultValueAttribute(10), _
    XmlIgnoreAttribute()> _
    Public Property カラーページ検出サンプル数() As Integer
        Get
            Return _カラーページ検出サンプル数
        End Get
        Set(ByVal Value As Integer)
            _カラーページ検出サンプル数 = Value
        End Set
    End Property
#End Region

#Region "読み込みエラー表示"
    ''' <summary>
    ''' Turns the read-error message on or off; stored as Boolean.
    ''' </summary>
    <CategoryAttribute("Input"), _
    DescriptionAttribute("画像読み込み時に、読み込みエラーが発生したとき警告メッセージを表示するか設定します。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 読み込みエラー表示() As CMeTilSetting.eBool
        Get
            Return _読み込みエラー表示
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _読み込みエラー表示 = Value
        End Set
    End Property
#End Region

#End Region

#Region "領域検出"

#Region "ゴミしきい値"
    ''' <summary>
    ''' Width in pixels below which a region is discarded as dirt.
    ''' </summary>
    <CategoryAttribute("領域検出"), _
    DefaultValueAttribute(5), _
    DescriptionAttribute("指定ピクセルより小さい幅の領域を除去します。"), _
    XmlIgnoreAttribute()> _
    Public Property ゴミしきい値() As Integer
        Get
            Return _ゴミしきい値
        End Get
        Set(ByVal Value As Integer)
            _ゴミしきい値 = Value
        End Set
    End Property
#End Region

#Region "段下げ高さ"
    ''' <summary>
    ''' Pixel indent used when laying out detected columns.
    ''' </summary>
    <CategoryAttribute("領域検出"), _
    DefaultValueAttribute(30), _
    DescriptionAttribute("縦書き２パスにより検出された段組を表示するときの段下げの高さを設定します。"), _
    XmlIgnoreAttribute()> _
    Public Property 段下げ高さ() As Integer
        Get
            Return _段下げ高さ
        End Get
        Set(ByVal Value As Integer)
            _段下げ高さ = Value
        End Set
    End Property
#End Region

#Region "融合回数"
    ''' <summary>
    ''' Upper bound on merge passes, so merging stops after this many rounds even if more merges
    ''' remain possible.
    ''' </summary>
    <CategoryAttribute("領域検出"), _
    DescriptionAttribute("縦書き領域や、文字領域を融合する場合の、最大回数を設定します。"), _
    DefaultValueAttribute(8), _
    XmlIgnoreAttribute()> _
    Public Property 融合回数() As Integer
        Get
            Return _融合回数
        End Get
        Set(ByVal Value As Integer)
            _融合回数 = Value
        End Set
    End Property
#End Region

#Region "融合縦書き幅割合"
    ''' <summary>
    ''' Another String-over-Single wrapper; "0.6" parses to 0.6 of the estimated column width.
    ''' </summary>
    <CategoryAttribute("領域検出"), _
    DescriptionAttribute("縦書きを融合するときの、推定縦書き幅の割合を指定します。"), _
    DefaultValueAttribute("0.6"), _
    XmlIgnoreAttribute()> _
    Public Property 融合縦書き幅割合() As String
        Get
            Return _融合縦書き幅割合
        End Get
        Set(ByVal Value As String)
            _融合縦書き幅割合 = Value
        End Set
    End Property
#End Region

#Region "スキャン範囲_余白上"
    ''' <summary>
    ''' Top edge band in pixels excluded from detection.
    ''' </summary>
    <CategoryAttribute("領域検出"), _
    DescriptionAttribute("元の画像データからの検出余白を設定します。" & _
    "画像のエッジに汚れがあるので、エッジを見ないようにします。"), _
    DefaultValueAttribute(5), _
    XmlIgnoreAttribute()> _
    Public Property スキャン範囲_余白上() As Integer
        Get
            Return _スキャン範囲_余白上
        End Get
        Set(ByVal Value As Integer)
            _スキャン範囲_余白上 = Value
        End Set
    End Property
#End Region

#Region "スキャン範囲_余白下"
    ''' <summary>
    ''' Bottom edge band in pixels excluded from detection.
    ''' </summary>
    <CategoryAttribute("領域検出"), _
    DescriptionAttribute("元の画像データからの検出余白を設定します。" & _
    "画像のエッジに汚れがあるので、エッジを見ないようにします。"), _
    DefaultValueAttribute(5), _
    XmlIgnoreAttribute()> _
    Public Property スキャン範囲_余白下() As Integer
        Get
            Return _スキャン範囲_余白下
        End Get
        Set(ByVal Value As Integer)
            _スキャン範囲_余白下 = Value
        End Set
    End Property
#End Region

#Region "スキャン範囲_余白左"
    ''' <summary>
    ''' Left edge band in pixels excluded from detection.
    ''' </summary>
    <CategoryAttribute("領域検出"), _
    DescriptionAttribute("元の画像データからの検出余白を設定します。" & _
    "画像のエッジに汚れがあるので、エッジを見ないようにします。"), _
    DefaultValueAttribute(5), _
    XmlIgnoreAttribute()> _
    Public Property スキャン範囲_余白左() As Integer
        Get
            Return _スキャン範囲_余白左
        End Get
        Set(ByVal Value As Integer)
            _スキャン範囲_余白左 = Value
        End Set
    End Property
#End Region

#Region "スキャン範囲_余白右"
    ''' <summary>
    ''' Right edge band in pixels excluded from detection.
    ''' </summary>
    <CategoryAttribute("領域検出"), _
    DescriptionAttribute("元の画像データからの検出余白を設定します。" & _
    "画像のエッジに汚れがあるので、エッジを見ないようにします。"), _
    DefaultValueAttribute(5), _
    XmlIgnoreAttribute()> _
    Public Property スキャン範囲_余白右() As Integer
        Get
            Return _スキャン範囲_余白右
        End Get
        Set(ByVal Value As Integer)
            _スキャン範囲_余白右 = Value
        End Set
    End Property
#End Region

#End Region

#Region "Output"

#Region "出力画像サイズ"
    ''' <summary>
    ''' The string default "640,480" is turned into a Size by the type's converter, and the grid
    ''' lets Width and Height be edited as sub-items.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力する画像のサイズを指定します。" & _
    "文字再配置時と補正リサイズのとき有効です。"), _
    DefaultValueAttribute(GetType(Size), "640,480"), _
    XmlIgnoreAttribute()> _
    Public Property 出力画像サイズ() As Size
        Get
            Return _出力画像サイズ
        End Get
        Set(ByVal Value As Size)
            _出力画像サイズ = Value
        End Set
    End Property
#End Region

#Region "出力画像拡大率"
    ''' <summary>
    ''' Stored unchecked; 0 or a negative percentage is not rejected here.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力する画像の拡大率を指定します。" & _
    "但し、出力画像サイズは固定で、内部画像データは逆の拡大率で" & _
    "演算されます。つまり、640*480で75%を指定した場合、内部的には" & _
    "853*640で演算されることになります。出力は640*480のままです。"), _
    DefaultValueAttribute(100), _
    XmlIgnoreAttribute()> _
    Public Property 出力画像拡大率() As Integer
        Get
            Return _出力画像拡大率
        End Get
        Set(ByVal Value As Integer)
            _出力画像拡大率 = Value
        End Set
    End Property
#End Region

#Region "出力補間法"
    ''' <summary>
    ''' Interpolation for output scaling, mapped to GDI+ through GetInterpolationMode.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("拡大縮小のときの補間法を指定します。" & _
    "※綺麗な補間法を指定すると、それなりに速度が低下します。"), _
    DefaultValueAttribute(GetType(e補間法), "High"), _
    XmlIgnoreAttribute()> _
    Public Property 出力補間法() As CMeTilSetting.e補間法
        Get
            Return _出力補間法
        End Get
        Set(ByVal Value As CMeTilSetting.e補間法)
            _出力補間法 = Value
        End Set
    End Property
#End Region

#Region "しおり適用"
    ''' <summary>
    ''' Adds the entered bookmark text to output file names when on.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("ファイル名に、入力したしおりの文字列をつけます。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property しおり適用() As CMeTilSetting.eBool
        Get
            Return _しおり適用
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _しおり適用 = Value
        End Set
    End Property
#End Region

#Region "出力余白左"
    ''' <summary>
    ''' Left placement margin in pixels on the output page.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像への再配置時の余白を指定します。"), _
    DefaultValueAttribute(GetType(Integer), "20"), _
    XmlIgnoreAttribute()> _
    Public Property 出力余白左() As Integer
        Get
            Return _出力余白左
        End Get
        Set(ByVal Value As Integer)
            _出力余白左 = Value
        End Set
    End Property
#End Region

#Region "出力余白右"
    ''' <summary>
    ''' Right placement margin in pixels on the output page.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像への再配置時の余白を指定します。"), _
    DefaultValueAttribute(GetType(Integer), "20"), _
    XmlIgnoreAttribute()> _
    Public Property 出力余白右() As Integer
        Get
            Return _出力余白右
        End Get
        Set(ByVal Value As Integer)
            _出力余白右 = Value
        End Set
    End Property
#End Region

#Region "出力余白上"
    ''' <summary>
    ''' Top placement margin in pixels on the output page.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像への再配置時の余白を指定します。"), _
    DefaultValueAttribute(GetType(Integer), "20"), _
    XmlIgnoreAttribute()> _
    Public Property 出力余白上() As Integer
        Get
            Return _出力余白上
        End Get
        Set(ByVal Value As Integer)
            _出力余白上 = Value
        End Set
    End Property
#End Region

#Region "出力余白下"
    ''' <summary>
    ''' Bottom margin in pixels; it also hosts the moved page number.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像への再配置時の余白を指定します。" & _
    "この余白にはノンブルが転送されますので、少し大きめにすると良いです。"), _
    DefaultValueAttribute(GetType(Integer), "20"), _
    XmlIgnoreAttribute()> _
    Public Property 出力余白下() As Integer
        Get
            Return _出力余白下
        End Get
        Set(ByVal Value As Integer)
            _出力余白下 = Value
        End Set
    End Property
#End Region

#Region "行間タイプ"
    ''' <summary>
    ''' Selects which of the next two properties governs line spacing.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像への再配置時の行間タイプを指定します。"), _
    DefaultValueAttribute(GetType(e行間タイプ), "文字割合"), _
    XmlIgnoreAttribute()> _
    Public Property 行間タイプ() As CMeTilSetting.e行間タイプ
        Get
            Return _行間タイプ
        End Get
        Set(ByVal Value As CMeTilSetting.e行間タイプ)
            _行間タイプ = Value
        End Set
    End Property
#End Region

#Region "行間ピクセル"
    ''' <summary>
    ''' Used only when 行間タイプ is ピクセル.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像への再配置時の行間サイズを指定します。"), _
    DefaultValueAttribute(15), _
    XmlIgnoreAttribute()> _
    Public Property 行間ピクセル() As Integer
        Get
            Return _行間ピクセル
        End Get
        Set(ByVal Value As Integer)
            _行間ピクセル = Value
        End Set
    End Property
#End Region

#Region "行間割合"
    ''' <summary>
    ''' Used only when 行間タイプ is 文字割合, as a percentage of the character width.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像への再配置時の行間割合を指定します。" & _
    "字幅のパーセンテージが適用されます。"), _
    DefaultValueAttribute(65), _
    XmlIgnoreAttribute()> _
    Public Property 行間割合() As Integer
        Get
            Return _行間割合
        End Get
        Set(ByVal Value As Integer)
            _行間割合 = Value
        End Set
    End Property
#End Region

#Region "字間"
    ''' <summary>
    ''' Extra pixels between characters; 0 places them edge to edge.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像への再配置時の字間を指定します。"), _
    DefaultValueAttribute(0), _
    XmlIgnoreAttribute()> _
    Public Property 字間() As Integer
    Get
            Return _字間
        End Get
        Set(ByVal Value As Integer)
            _字間 = Value
        End Set
    End Property
#End Region

#Region "ページ番号付加"
    ''' <summary>
    ''' Adds a running page number to each output image when on.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力する画像に連番ページ番号を付けます。"), _
    DefaultValueAttribute(GetType(eBool), "なし"), _
    XmlIgnoreAttribute()> _
    Public Property ページ番号付加() As CMeTilSetting.eBool
        Get
            Return _ページ番号付加
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _ページ番号付加 = Value
        End Set
    End Property
#End Region

#Region "出力画像形式"
    ''' <summary>
    ''' Choosing 複合 here makes the 複合 category settings take effect.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像のフォーマットを定義します。"), _
    DefaultValueAttribute(GetType(CMeTilSetting.e画像形式), "JPEG"), _
    XmlIgnoreAttribute()> _
    Public Property 出力画像形式() As CMeTilSetting.e画像形式
        Get
            Return _出力画像形式
        End Get
        Set(ByVal Value As CMeTilSetting.e画像形式)
            _出力画像形式 = Value
        End Set
    End Property
#End Region

#Region "出力画像色深度"
    ''' <summary>
    ''' The enum value doubles as the bit count, so 24, 8, 4, 2 or 1 bits per pixel is stored.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像の色深度を定義します。"), _
    DefaultValueAttribute(GetType(CMeTilSetting.e色深度), "C24bit"), _
    XmlIgnoreAttribute()> _
    Public Property 出力画像色深度() As CMeTilSetting.e色深度
        Get
            Return _出力画像色深度
        End Get
        Set(ByVal Value As CMeTilSetting.e色深度)
            _出力画像色深度 = Value
        End Set
    End Property
#End Region

#Region "Jpegクオリティ"
    ''' <summary>
    ''' Quality for JPEG output; stored without a range check.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力する画像のJpegクオリティを指定します。"), _
    DefaultValueAttribute(80), _
    XmlIgnoreAttribute()> _
    Public Property Jpegクオリティ() As Integer
        Get
            Return _Jpegクオリティ
        End Get
        Set(ByVal Value As Integer)
            _Jpegクオリティ = Value
        End Set
    End Property
#End Region

#Region "ディザ"
    ''' <summary>
    ''' Only meaningful for 1 to 4 bit depths. No default is declared, so a new instance holds ディザなし
    ''' (0).
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像の色深度が1～4bitの場合のディザ法を定義します。"), _
    XmlIgnoreAttribute()> _
    Public Property ディザ() As eディザ
        Get
            Return _ディザ
        End Get
        Set(ByVal Value As eディザ)
            _ディザ = Value
        End Set
    End Property

#End Region

#Region "グレースケール"
    ''' <summary>
    ''' Only meaningful for 1 to 4 bit depths. Unset, the field is Rチャンネル (0).
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力画像の色深度が1～4bitの場合のグレースケール法を定義します。"), _
    XmlIgnoreAttribute()> _
    Public Property グレースケール() As eグレースケール
        Get
            Return _グレースケール
        End Get
        Set(ByVal Value As eグレースケール)
            _グレースケール = Value
        End Set
    End Property
#End Region

#Region "出力画像回転"
    ''' <summary>
    ''' Rotation applied to every output page, in quarter turns.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力時に画像を回転させます。(90度単位)"), _
    DefaultValueAttribute(GetType(e回転), "なし"), _
    XmlIgnoreAttribute()> _
   Public Property 出力画像回転() As e回転
        Get
            Return _出力画像回転
        End Get
        Set(ByVal Value As e回転)
            _出力画像回転 = Value
        End Set
    End Property
#End Region

#Region "自動挿絵回転"
    ''' <summary>
    ''' Rotates an illustration whose aspect ratio differs from the output page, in the chosen
    ''' direction.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("挿絵を配置するときに、出力の縦横比と一致しないとき自動回転させます。(90度単位)"), _
    DefaultValueAttribute(GetType(e自動挿絵回転), "なし"), _
    XmlIgnoreAttribute()> _
    Public Property 自動挿絵回転() As e自動挿絵回転
        Get
            Return _自動挿絵回転
        End Get
        Set(ByVal Value As e自動挿絵回転)
            _自動挿絵回転 = Value
        End Set
    End Property
#End Region

#Region "ルーラー配置"
    ''' <summary>
    ''' Ruler style marking the page's position; なし disables it.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("出力時にページ位置を目盛り表示します。"), _
    DefaultValueAttribute(GetType(eルーラー種類), "なし"), _
    XmlIgnoreAttribute()> _
    Public Property ルーラー配置() As eルーラー種類
        Get
            Return _ルーラー配置
        End Get
        Set(ByVal Value As eルーラー種類)
            _ルーラー配置 = Value
        End Set
    End Property
#End Region

#Region "再配置時背景色"
    ''' <summary>
    ''' Takes the page background colour into account when relaying content.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("再配置時に背景色を考慮します。"), _
    DefaultValueAttribute(GetType(eBool), "なし"), _
    XmlIgnoreAttribute()> _
    Public Property 再配置時背景色() As CMeTilSetting.eBool
        Get
            Return _再配置時背景色
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _再配置時背景色 = Value
        End Set
    End Property
#End Region

#Region "再配置時領域最小化"
    ''' <summary>
    ''' With あり, empty border is trimmed from illustration regions before placement.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("再配置時に挿絵の領域を自動的に最小化するかどうか設定します。「あり」にしたときは領域の余白を削除して、領域を最小化します。"), _
    XmlIgnoreAttribute()> _
    Public Property 再配置時領域最小化() As CMeTilSetting.eBool
        Get
            Return _再配置時領域最小化
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _再配置時領域最小化 = Value
        End Set
    End Property
#End Region

#Region "挿絵遅延配置"
    ''' <summary>
    ''' Lets an illustration met mid-page wait one page instead of forcing a page break.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("ページ配置途中に挿絵があったとき、強制改ページせずに挿絵の配置を1ページ遅延させます。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 挿絵遅延配置() As CMeTilSetting.eBool
        Get
            Return _挿絵遅延配置
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _挿絵遅延配置 = Value
        End Set
    End Property
#End Region

#Region "挿絵遅延時見開き結合"
    ''' <summary>
    ''' When two delayed illustrations meet, they are merged into one output page.
    ''' </summary>
    <CategoryAttribute("Output"), _
    DescriptionAttribute("挿絵遅延時に挿絵が2ページあったとき、2ページを1ページに結合して出力します。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 挿絵遅延時見開き結合() As CMeTilSetting.eBool
        Get
            Return _挿絵遅延時見開き結合
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _挿絵遅延時見開き結合 = Value
        End Set
    End Property
#End Region

#End Region

#Region "連番"

#Region "連番先頭文字"
    ''' <summary>
    ''' Prefix put before the counter in output file names.
    ''' </summary>
    <CategoryAttribute("連番"), _
    DescriptionAttribute("連番出力する画像ファイル名の先頭文字列を指定します。"), _
    DefaultValueAttribute("P"), _
    XmlIgnoreAttribute()> _
    Public Property 連番先頭文字() As String
        Get
            Return _連番先頭文字
        End Get
        Set(ByVal Value As String)
            _連番先頭文字 = Value
        End Set
    End Property
#End Region

#Region "連番桁数"
    ''' <summary>
    ''' The setter stores the value and then clamps it into 1 to 10. For example, 0 becomes 1, 12
    ''' becomes 10 and 5 stays 5. The clamp needs both checks because either bound can be crossed.
    ''' </summary>
    <CategoryAttribute("連番"), _
    DescriptionAttribute("連番出力する画像ファイル名の数値桁数を指定します。"), _
    DefaultValueAttribute(5), _
    XmlIgnoreAttribute()> _
    Public Property 連番桁数() As Integer
        Get
            Return _連番桁数
        End Get
        Set(ByVal Value As Integer)
            _連番桁数 = Value
            ' Fewer than one digit would give an empty counter.
            If _連番桁数 < 1 Then _連番桁数 = 1
            ' Ten digits is the ceiling kept by this setter.
            If _連番桁数 > 10 Then _連番桁数 = 10

        End Set
    End Property
#End Region

#Region "連番反転"
    ''' <summary>
    ''' Counts down from the largest number the digit width allows, e.g. 10^5 - 1 = 99999 for five
    ''' digits.
    ''' </summary>
    <CategoryAttribute("連番"), _
    DescriptionAttribute("連番の数字を大きい方から小さいほうへ逆に出力します。" & _
                         "例えば5桁指定なら、99999から1ずつ減じて行きます。"), _
    DefaultValueAttribute(GetType(eBool), "なし"), _
    XmlIgnoreAttribute()> _
    Public Property 連番反転() As CMeTilSetting.eBool
        Get
            Return _連番反転
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _連番反転 = Value
        End Set
    End Property
#End Region

#End Region

#Region "ノンブル"
#Region "ノンブル補正"
    ''' <summary>
    ''' Turning this on makes the run do a prescan to locate page numbers first.
    ''' </summary>
    <CategoryAttribute("ノンブル"), _
    Description("ノンブル位置を基準として、画像を補正します。設定するとノンブル認識のためにプレスキャンを行うようになります。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property ノンブル補正() As CMeTilSetting.eBool
        Get
            Return _ノンブル補正
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _ノンブル補正 = Value
        End Set
    End Property
#End Region

#Region "ノンブル種類"
    ''' <summary>
    ''' Page number position the recogniser looks for; stored as eノンブル種類.
    ''' </summary>
    <CategoryAttribute("ノンブル"), _
    DescriptionAttribute("ノンブル認識を行う際の、ノンブルの種類を設定します。"), _
    DefaultValueAttribute(GetType(eノンブル種類), "左右下"), _
    XmlIgnoreAttribute()> _
    Public Property ノンブル種類() As eノンブル種類
        Get
            Return _ノンブル種類
        End Get
        Set(ByVal Value As eノンブル種類)
            _ノンブル種類 = Value
        End Set
    End Property
#End Region

#Region "ノンブル補正制限"
    ''' <summary>
    ''' Pixel cap on per-page correction; a larger computed shift skips correction for that page.
    ''' </summary>
    <CategoryAttribute("ノンブル"), _
    DescriptionAttribute("ノンブル補正を行うとき、誤認識を防止するため、補正値の結果がこの値を超えた場合は、そのページのノンブル補正を行いません。"), _
   DefaultValueAttribute(100), _
    XmlIgnoreAttribute()> _
    Public Property ノンブル補正制限() As Integer
        Get
            Return _ノンブル補正制限
        End Get
        Set(ByVal Value As Integer)
            _ノンブル補正制限 = Value
        End Set
    End Property
#End Region

#Region "ノンブル再配置"
    ''' <summary>
    ''' Boolean field; あり moves page numbers to the bottom corners of the output page.
    ''' </summary>
    <CategoryAttribute("ノンブル"), _
    DescriptionAttribute("再配置時にノンブルも再配置するかを設定します。" & _
    "ノンブルは右下または左下に再配置されますので、余白を多めにとってください。"), _
        DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property ノンブル再配置() As CMeTilSetting.eBool
        Get
            Return _ノンブル再配置
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _ノンブル再配置 = Value
        End Set
    End Property
#End Region

#End Region

#Region "プレスキャン"

#Region "プレスキャン時スキップ数"
    ''' <summary>
    ''' Files skipped at the start of prescan, such as covers and title pages.
    ''' </summary>
    <CategoryAttribute("プレスキャン"), _
    DescriptionAttribute("ノンブル認識またはトリミング時のプレスキャンにおいて、最初にスキップするファイル数を設定します。" & _
    "ファイルの最初には表紙や扉などがあり、ノンブル認識の参考になりませんので、読み飛ばし数を設定します。"), _
    DefaultValueAttribute(20), _
    XmlIgnoreAttribute()> _
    Public Property プレスキャン時スキップ数() As Integer
        Get
            Return _プレスキャン時スキップ数
        End Get
        Set(ByVal Value As Integer)
            _プレスキャン時スキップ数 = Value
        End Set
    End Property
#End Region

#Region "プレスキャン時サンプル数"
    ''' <summary>
    ''' Files sampled during prescan; more are read if no page number turns up.
    ''' </summary>
    <CategoryAttribute("プレスキャン"), _
    DescriptionAttribute("ノンブル認識またはトリミング時のプレスキャンにおいて、サンプルとなるファイル数を設定します。" & _
    "但し、ノンブルを発見できなかった場合は、実際より多くのファイルを読むことになります。"), _
    DefaultValueAttribute(10), _
    XmlIgnoreAttribute()> _
    Public Property プレスキャン時サンプル数() As Integer
        Get
            Return _プレスキャン時サンプル数
        End Get
        Set(ByVal Value As Integer)
            _プレスキャン時サンプル数 = Value
        End Set
    End Property
#End Region

#End Region

#Region "分布解析設定"


#Region "分布_初期仮定文字幅"
    ''' <summary>
    ''' Temporary width in pixels used until the real character width is measured.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("解析を行う際、仮に採用する文字幅を設定します。" & _
    "正確な文字幅は解析中に計測されます。"), _
    DefaultValueAttribute(50), _
    XmlIgnoreAttribute()> _
    Public Property 分布_初期仮定文字幅() As Integer
        Get
            Return _分布_初期仮定文字幅
        End Get
        Set(ByVal Value As Integer)
            _分布_初期仮定文字幅 = Value
        End Set
    End Property
#End Region

#Region "分布_無効文字幅"
    ''' <summary>
    ''' Measured widths below this many pixels turn the group into an illustration.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("解析を行う際、算出できた文字幅の有効な下限を設定します。" & _
    "設定した幅より小さい文字は、誤検出としてグループを挿絵に変えます。"), _
    DefaultValueAttribute(10), _
    XmlIgnoreAttribute()> _
    Public Property 分布_無効文字幅() As Integer
        Get
            Return _分布_無効文字幅
        End Get
        Set(ByVal Value As Integer)
            _分布_無効文字幅 = Value
        End Set
    End Property
#End Region

#Region "分布_グループ領域縦しきい値"
    ''' <summary>
    ''' Vertical distribution threshold; the description asks that it be left unchanged.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("縦方向の分布解析を行う際のしきい値を設定します。" & _
                         "※変更しないでください。"), _
    DefaultValueAttribute(1), _
    XmlIgnoreAttribute()> _
    Public Property 分布_グループ領域縦しきい値() As Integer
        Get
            Return _分布_グループ領域縦しきい値
        End Get
        Set(ByVal Value As Integer)
            _分布_グループ領域縦しきい値 = Value
        End Set
    End Property
#End Region

#Region "分布_グループ領域縦融合距離"
    ''' <summary>
    ''' Pixel distance within which vertical regions are merged after the distribution pass.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("縦方向の分布解析を行う後、検出領域を融合する距離を設定します。" & _
                        "※変更しないでください。"), _
    DefaultValueAttribute(10), _
    XmlIgnoreAttribute()> _
    Public Property 分布_グループ領域縦融合距離() As Integer
        Get
            Return _分布_グループ領域縦融合距離
        End Get
        Set(ByVal Value As Integer)
            _分布_グループ領域縦融合距離 = Value
        End Set
    End Property
#End Region

#Region "分布_グループ領域横しきい値"
    ''' <summary>
    ''' Horizontal distribution threshold; also marked as not to be changed.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("横方向の分布解析を行う際のしきい値を設定します。" & _
                        "※変更しないでください。"), _
    DefaultValueAttribute(5), _
    XmlIgnoreAttribute()> _
    Public Property 分布_グループ領域横しきい値() As Integer
        Get
            Return _分布_グループ領域横しきい値
        End Get
        Set(ByVal Value As Integer)
            _分布_グループ領域横しきい値 = Value
        End Set
    End Property
#End Region

#Region "分布_左右ノンブル制限高さ"
    ''' <summary>
    ''' Regions this many pixels tall or taller are never taken as side page numbers.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("左右ノンブルとなる領域の高さの制限値を設定します。" & _
    "設定したピクセル以上の領域はノンブルと判断されません。"), _
    DefaultValueAttribute(30), _
    XmlIgnoreAttribute()> _
    Public Property 分布_左右ノンブル制限高さ() As Integer
        Get
            Return _分布_左右ノンブル制限高さ
        End Get
        Set(ByVal Value As Integer)
            _分布_左右ノンブル制限高さ = Value
        End Set
    End Property
#End Region

#Region "分布_行間隣接しきい値"
    ''' <summary>
    ''' String-over-Single again: "0.35" becomes 0.35 of the character width; unparsable text throws
    ''' on assignment.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("行と行が隣接しているかの判定値を設定します。" & _
    "この距離以内を隣接と判断します。" & _
    "なお、文字幅の割合となります。"), _
        DefaultValueAttribute("0.35"), _
    XmlIgnoreAttribute()> _
    Public Property 分布_行間隣接しきい値() As String
        Get
            Return _分布_行間隣接しきい値
        End Get
        Set(ByVal Value As String)
            _分布_行間隣接しきい値 = Value
        End Set
    End Property
#End Region

#Region "分布_ルビ幅下限"
    ''' <summary>
    ''' Lower ruby width ratio, parsed from text like the other ratio properties.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("ルビと認識される幅の下限を設定します。" & _
    "なお、文字幅の割合となります。"), _
        DefaultValueAttribute("0.25"), _
    XmlIgnoreAttribute()> _
    Public Property 分布_ルビ幅下限() As String
        Get
            Return _分布_ルビ幅下限
        End Get
        Set(ByVal Value As String)
            _分布_ルビ幅下限 = Value
        End Set
    End Property
#End Region

#Region "分布_ルビ幅上限"
    ''' <summary>
    ''' Upper ruby width ratio; its description text repeats the word for lower, but the value
    ''' stored is the upper bound.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("ルビと認識される幅の下限を設定します。" & _
    "なお、文字幅の割合となります。"), _
        DefaultValueAttribute("0.6"), _
    XmlIgnoreAttribute()> _
    Public Property 分布_ルビ幅上限() As String
        Get
            Return _分布_ルビ幅上限
        End Get
        Set(ByVal Value As String)
            _分布_ルビ幅上限 = Value
        End Set
    End Property
#End Region

#Region "分布_文字幅広検出下限"
    ''' <summary>
    ''' Lower bound of the widened-column band, as a width ratio.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("ルビなどを巻き込んで幅が広くなったと認識される縦書き幅の下限を設定します。" & _
    "なお、文字幅の割合となります。"), _
        DefaultValueAttribute("1.2"), _
    XmlIgnoreAttribute()> _
    Public Property 分布_文字幅広検出下限() As String
        Get
            Return _分布_文字幅広検出下限
        End Get
        Set(ByVal Value As String)
            _分布_文字幅広検出下限 = Value
        End Set
    End Property
#End Region

#Region "分布_文字幅広検出上限"
    ''' <summary>
    ''' Columns at or above this ratio count as several lines run together.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("複数行を巻き込んで幅が広くなったと認識される縦書き幅の上限(正確にはこれ以上を複数幅と認識)を設定します。" & _
    "なお、文字幅の割合となります。"), _
    DefaultValueAttribute("2"), _
    XmlIgnoreAttribute()> _
    Public Property 分布_文字幅広検出上限() As String
        Get
            Return _分布_文字幅広検出上限
        End Get
        Set(ByVal Value As String)
            _分布_文字幅広検出上限 = Value
        End Set
    End Property
#End Region

#Region "分布_文字幅下限"
    ''' <summary>
    ''' Lower edge of the accepted character width band.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("文字の幅は実際には誤差がありますが、文字幅として認識される下限を設定します。" & _
    "なお、文字幅の割合となります。"), _
        DefaultValueAttribute("0.9"), _
    XmlIgnoreAttribute()> _
    Public Property 分布_文字幅下限() As String
        Get
            Return _分布_文字幅下限
        End Get
        Set(ByVal Value As String)
            _分布_文字幅下限 = Value
        End Set
    End Property
#End Region

#Region "分布_文字幅上限"
    ''' <summary>
    ''' Upper edge of the accepted character width band.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("文字の幅は実際には誤差がありますが、文字幅として認識される上限を設定します。" & _
    "なお、文字幅の割合となります。"), _
        DefaultValueAttribute("1.1"), _
    XmlIgnoreAttribute()> _
    Public Property 分布_文字幅上限() As String
        Get
            Return _分布_文字幅上限
        End Get
        Set(ByVal Value As String)
            _分布_文字幅上限 = Value
        End Set
    End Property
#End Region

#Region "分布_字間微調整"
    ''' <summary>
    ''' Shifts the split between vertically adjacent characters to fit gaps that lean to one side.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("文字と文字の上下の隙間が、どちらかに偏っていることが多いため、隙間の位置を微調整します。"), _
   DefaultValueAttribute(GetType(eBool), "あり"), _
   XmlIgnoreAttribute()> _
   Public Property 分布_字間微調整() As CMeTilSetting.eBool
        Get
            Return _分布_字間微調整
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _分布_字間微調整 = Value
        End Set
    End Property
#End Region

#Region "分布_不要スペース刈り取り"
    ''' <summary>
    ''' Cuts runs of spaces to at most two and removes trailing spaces.
    ''' </summary>
    <CategoryAttribute("分布"), _
   DescriptionAttribute("文中の無駄に長いスペースを２個までに減らします。また末尾のスペースをカットします。"), _
        DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 分布_不要スペース刈り取り() As CMeTilSetting.eBool
        Get
            Return _分布_不要スペース刈り取り
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _分布_不要スペース刈り取り = Value
        End Set
    End Property
#End Region

#Region "分布_ルビ巻き込み分離"
    ''' <summary>
    ''' Splits a line that swallowed its ruby into separate lines.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("ルビを巻き込んで複数行が一つに認識された行を分割します。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
   XmlIgnoreAttribute()> _
   Public Property 分布_ルビ巻き込み分離() As CMeTilSetting.eBool
        Get
            Return _分布_ルビ巻き込み分離
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _分布_ルビ巻き込み分離 = Value
        End Set
    End Property
#End Region

#Region "分布_ルビ再配置"
    ''' <summary>
    ''' Chooses whether ruby is placed in the output image.
    ''' </summary>
    <CategoryAttribute("分布"), _
    DescriptionAttribute("出力画像にルビを再配置するかを設定します。"), _
    DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 分布_ルビ再配置() As CMeTilSetting.eBool
        Get
            Return _分布_ルビ再配置
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _分布_ルビ再配置 = Value
        End Set
    End Property
#End Region

#End Region

#Region "暫定"

#Region "上下グループ融合割合"
    ''' <summary>
    ''' Edited directly as Single, so the grid parses the number itself rather than this class doing
    ''' it.
    ''' </summary>
    <CategoryAttribute("暫定"), _
    DescriptionAttribute("上下に分割されてしまったグループを融合するときの" & _
    "融合距離の割合を指定します。この割合は、文字幅の割合となります。"), _
   DefaultValueAttribute(GetType(Single), "1.5"), _
    XmlIgnoreAttribute()> _
    Public Property 暫定_上下グループ融合割合() As Single
        Get
            Return _暫定_上下グループ融合割合
        End Get
        Set(ByVal Value As Single)
            _暫定_上下グループ融合割合 = Value
        End Set
    End Property
#End Region

#Region "上下文字判定"
    ''' <summary>
    ''' Boolean behind eBool, grouped with the trial options.
    ''' </summary>
    <CategoryAttribute("暫定"), _
   DescriptionAttribute("テストです。気にしないでください。"), _
   DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 暫定_上下文字判定() As CMeTilSetting.eBool
        Get
            Return _暫定_上下文字判定
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _暫定_上下文字判定 = Value
        End Set
    End Property
#End Region

#Region "成立前文字分類"
    ''' <summary>
    ''' Fixes characters that are surely single before the main grouping runs.
    ''' </summary>
    <CategoryAttribute("暫定"), _
    DescriptionAttribute("画像データから文字の粗い要素を抽出したあと、" & _
    "それらのうち、完全に１文字であると確定できる文字を前もって確定します。"), _
    DefaultValueAttribute(GetType(eBool), "なし"), _
    XmlIgnoreAttribute()> _
    Public Property 暫定_成立前文字分類() As CMeTilSetting.eBool
        Get
            Return _暫定_成立前文字分類
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _暫定_成立前文字分類 = Value
        End Set
    End Property
#End Region

#Region "３融合分離"
    ''' <summary>
    ''' Treats two adjacent pieces as tall as three characters as a failed split and cuts them into
    ''' three.
    ''' </summary>
    <CategoryAttribute("暫定"), _
    DescriptionAttribute("隣接する任意の２文字を取り出してみて、それが３文字の高さなら、" & _
    "認識に失敗していると見なして３文字に分離します。(注)まだ不完全です。"), _
        DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 暫定_３融合分離() As CMeTilSetting.eBool
        Get
            Return _暫定_３融合分離
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _暫定_３融合分離 = Value
        End Set
    End Property
#End Region

#Region "一文字行グループ削除"
    ''' <summary>
    ''' Turns one-character-per-line groups at page top or bottom, such as chapter titles, into
    ''' invalid regions.
    ''' </summary>
    <CategoryAttribute("暫定"), _
    DescriptionAttribute("認識終了後、ページ上下にある章タイトルを、一行一文字で" & _
    "構成されていることを判定基準として認識して、これを無効領域に変えます。"), _
        DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 暫定_一文字行グループ削除() As CMeTilSetting.eBool
        Get
            Return _暫定_一文字行グループ削除
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _暫定_一文字行グループ削除 = Value
        End Set
    End Property
#End Region

#Region "ノンブル再調整"
    ''' <summary>
    ''' After recognition, pulls in pixels above the page number and grows its region by one pixel.
    ''' </summary>
    <CategoryAttribute("暫定"), _
        DescriptionAttribute("認識終了後、ノンブルの上端にある構成画素群を取得します。" & _
    "ノンブルに飾り罫が付いている場合に有効です。また、ノンブル領域を1pixel膨らませて、" & _
    "周囲のグレー画素を回復します。"), _
        DefaultValueAttribute(GetType(eBool), "あり"), _
    XmlIgnoreAttribute()> _
    Public Property 暫定_ノンブル再調整() As CMeTilSetting.eBool
        Get
            Return _暫定_ノンブル再調整
        End Get
        Set(ByVal Value As CMeTilSetting.eBool)
            _暫定_ノンブル再調整 = Value
        End Set
    End Property
#End Region

#Region "除外ゴミサイズ"
    ''' <summary>
    ''' Dirt size in pixels ignored during illustration detection. No default attribute is declared,
    ''' so an unset value is 0.
    ''' </summary>
    <CategoryAttribute("暫定"), _
    DescriptionAttribute("挿絵を検出する際、無視するゴミの大きさを設定します。" & _
    "値を大きくするとゴミを除外する率があがりますが、" & _
    "あまり大きな値にすると必要な領域が削られる可能性が高くなります。"), _
    XmlIgnoreAttribute()> _
    Public Property 除外ゴミサイズ() As Integer
        Get
            Return _除外ゴミサイズ
        End Get
        Set(ByVal Value As Integer)
            _除外ゴミサイズ = Value
        End Set
    End Property
#End Region

#Region "領域膨張サイズ"
    ''' <summary>
    ''' Pixels added around each detected illustration region.
    ''' </summary>
    <CategoryAttribute("暫定"), _
    DescriptionAttribute("挿絵検出した後、指定したサイズだけ領域を膨張させます。" & _
    "領域検出は２値化によるため、ぎりぎりの有効領域を取得するとグレーの部分が無視されるのを防ぎます。"), _
    XmlIgnoreAttribute()> _
    Public Property 領域膨張サイズ() As Integer
        Get
            Return _領域膨張サイズ
        End Get
        Set(ByVal Value As Integer)
            _領域膨張サイズ = Value
        End Set
    End Property
#End Region

#End Region

#Region "複合"



#Region "カラーページ_画像形式"
    ''' <summary>
    ''' Format for colour pages when output is 複合; limited to e画像形式2, so containers cannot be chosen
    ''' per page.
    ''' </summary>
    <CategoryAttribute("複合"), _
        DescriptionAttribute("出力画像が複合フォーマットのとき、カラーページのフォーマットを定義します。"), _
        DefaultValueAttribute(GetType(CMeTilSetting.e画像形式2), "JPEG"), _
        XmlIgnoreAttribute()> _
        Public Property カラーページ_画像形式() As CMeTilSetting.e画像形式2
        Get
            Return _カラーページ_画像形式
        End Get
        Set(ByVal Value As CMeTilSetting.e画像形式2)
            _カラーページ_画像形式 = Value
        End Set
    End Property
#End Region

#Region "カラーページ_色深度"
    ''' <summary>
    ''' Bit depth for colour pages in mixed output.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像が複合フォーマットのとき、カラーページの色深度を定義します。"), _
    DefaultValueAttribute(GetType(CMeTilSetting.e色深度), "C24bit"), _
    XmlIgnoreAttribute()> _
    Public Property カラーページ_色深度() As CMeTilSetting.e色深度
        Get
            Return _カラーページ_色深度
        End Get
        Set(ByVal Value As CMeTilSetting.e色深度)
            _カラーページ_色深度 = Value
        End Set
    End Property
#End Region

#Region "カラーページ_Jpegクオリティ"
    ''' <summary>
    ''' JPEG quality for colour pages in mixed output.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像が複合フォーマットのとき、カラーページのJpegクオリティを指定します。"), _
    DefaultValueAttribute(80), _
    XmlIgnoreAttribute()> _
    Public Property カラーページ_Jpegクオリティ() As Integer
        Get
            Return _カラーページ_Jpegクオリティ
        End Get
        Set(ByVal Value As Integer)
            _カラーページ_Jpegクオリティ = Value
        End Set
    End Property
#End Region

#Region "カラーページ_ディザ"
    ''' <summary>
    ''' Dither for colour pages, relevant only at 1 to 4 bits.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像の色深度が1～4bitの場合のディザ法を定義します。"), _
    XmlIgnoreAttribute()> _
    Public Property カラーページ_ディザ() As eディザ
        Get
            Return _カラーページ_ディザ
        End Get
        Set(ByVal Value As eディザ)
            _カラーページ_ディザ = Value
        End Set
    End Property
#End Region

#Region "カラーページ_グレースケール"
    ''' <summary>
    ''' Grey method for colour pages, relevant only at 1 to 4 bits.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像の色深度が1～4bitの場合のグレースケール法を定義します。"), _
    XmlIgnoreAttribute()> _
    Public Property カラーページ_グレースケール() As eグレースケール
        Get
            Return _カラーページ_グレースケール
        End Get
        Set(ByVal Value As eグレースケール)
            _カラーページ_グレースケール = Value
        End Set
    End Property
#End Region


#Region "挿絵ページ_画像形式"
    ''' <summary>
    ''' Format for illustration pages in mixed output.
    ''' </summary>
    <CategoryAttribute("複合"), _
        DescriptionAttribute("出力画像が複合フォーマットのとき、挿絵ページのフォーマットを定義します。"), _
        DefaultValueAttribute(GetType(CMeTilSetting.e画像形式2), "PNG"), _
        XmlIgnoreAttribute()> _
        Public Property 挿絵ページ_画像形式() As CMeTilSetting.e画像形式2
        Get
            Return _挿絵ページ_画像形式
        End Get
        Set(ByVal Value As CMeTilSetting.e画像形式2)
            _挿絵ページ_画像形式 = Value
        End Set
    End Property
#End Region

#Region "挿絵ページ_色深度"
    ''' <summary>
    ''' Bit depth for illustration pages in mixed output.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像が複合フォーマットのとき、挿絵ページの色深度を定義します。"), _
    DefaultValueAttribute(GetType(CMeTilSetting.e色深度), "C8bit"), _
    XmlIgnoreAttribute()> _
    Public Property 挿絵ページ_色深度() As CMeTilSetting.e色深度
        Get
            Return _挿絵ページ_色深度
        End Get
        Set(ByVal Value As CMeTilSetting.e色深度)
            _挿絵ページ_色深度 = Value
        End Set
    End Property
#End Region

#Region "挿絵ページ_Jpegクオリティ"
    ''' <summary>
    ''' JPEG quality for illustration pages in mixed output.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像が複合フォーマットのとき、挿絵ページのJpegクオリティを指定します。"), _
    DefaultValueAttribute(80), _
    XmlIgnoreAttribute()> _
    Public Property 挿絵ページ_Jpegクオリティ() As Integer
        Get
            Return _挿絵ページ_Jpegクオリティ
        End Get
        Set(ByVal Value As Integer)
            _挿絵ページ_Jpegクオリティ = Value
        End Set
    End Property
#End Region

#Region "挿絵ページ_ディザ"
    ''' <summary>
    ''' Dither for illustration pages at low bit depths.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像の色深度が1～4bitの場合のディザ法を定義します。"), _
    XmlIgnoreAttribute()> _
    Public Property 挿絵ページ_ディザ() As eディザ
        Get
            Return _挿絵ページ_ディザ
        End Get
        Set(ByVal Value As eディザ)
            _挿絵ページ_ディザ = Value
        End Set
    End Property
#End Region

#Region "挿絵ページ_グレースケール"
    ''' <summary>
    ''' Grey method for illustration pages at low bit depths.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像の色深度が1～4bitの場合のグレースケール法を定義します。"), _
    XmlIgnoreAttribute()> _
    Public Property 挿絵ページ_グレースケール() As eグレースケール
        Get
            Return _挿絵ページ_グレースケール
        End Get
        Set(ByVal Value As eグレースケール)
            _挿絵ページ_グレースケール = Value
        End Set
    End Property
#End Region


#Region "本文ページ_画像形式"
    ''' <summary>
    ''' Format for body-text pages in mixed output.
    ''' </summary>
    <CategoryAttribute("複合"), _
        DescriptionAttribute("出力画像が複合フォーマットのとき、本文ページのフォーマットを定義します。"), _
        DefaultValueAttribute(GetType(CMeTilSetting.e画像形式2), "PNG"), _
        XmlIgnoreAttribute()> _
        Public Property 本文ページ_画像形式() As CMeTilSetting.e画像形式2
        Get
            Return _本文ページ_画像形式
        End Get
        Set(ByVal Value As CMeTilSetting.e画像形式2)
            _本文ページ_画像形式 = Value
        End Set
    End Property
#End Region

#Region "本文ページ_色深度"
    ''' <summary>
    ''' Bit depth for body-text pages; 4 bits gives 16 grey levels.
    ''' </summary>
    <CategoryAttribute("複合"), _
        DefaultValueAttribute(GetType(CMeTilSetting.e色深度), "C4bit"), _
    DescriptionAttribute("出力画像が複合フォーマットのとき、本文ページの色深度を定義します。"), _
    XmlIgnoreAttribute()> _
    Public Property 本文ページ_色深度() As CMeTilSetting.e色深度
        Get
            Return _本文ページ_色深度
        End Get
        Set(ByVal Value As CMeTilSetting.e色深度)
            _本文ページ_色深度 = Value
        End Set
    End Property
#End Region

#Region "本文ページ_Jpegクオリティ"
    ''' <summary>
    ''' JPEG quality for body-text pages in mixed output.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像が複合フォーマットのとき、本文ページのJpegクオリティを指定します。"), _
    DefaultValueAttribute(80), _
    XmlIgnoreAttribute()> _
    Public Property 本文ページ_Jpegクオリティ() As Integer
        Get
            Return _本文ページ_Jpegクオリティ
        End Get
        Set(ByVal Value As Integer)
            _本文ページ_Jpegクオリティ = Value
        End Set
    End Property
#End Region

#Region "本文ページ_ディザ"
    ''' <summary>
    ''' Dither for body-text pages at low bit depths.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像の色深度が1～4bitの場合のディザ法を定義します。"), _
    XmlIgnoreAttribute()> _
    Public Property 本文ページ_ディザ() As eディザ
        Get
            Return _本文ページ_ディザ
        End Get
        Set(ByVal Value As eディザ)
            _本文ページ_ディザ = Value
        End Set
    End Property
#End Region

#Region "本文ページ_グレースケール"
    ''' <summary>
    ''' Grey method for body-text pages at low bit depths.
    ''' </summary>
    <CategoryAttribute("複合"), _
    DescriptionAttribute("出力画像の色深度が1～4bitの場合のグレースケール法を定義します。"), _
    XmlIgnoreAttribute()> _
    Public Property 本文ページ_グレースケール() As eグレースケール
        Get
            Return _本文ページ_グレースケール
        End Get
        Set(ByVal Value As eグレースケール)
            _本文ページ_グレースケール = Value
        End Set
    End Property
#End Region
#End Region
#End Region

#Region "System.Drawing.Drawing2D.InterpolationModeへの読み替え"
    ''' <summary>
    ''' Maps each member to the GDI+ mode of the same name by matching names rather than numbers,
    ''' because the numbers differ. For example, e補間法.Bilinear is 2 while InterpolationMode.Bilinear
    ''' is 3. Shared, so it needs no instance.
    ''' </summary>
    Public Shared Function GetInterpolationMode(ByVal 補間法 As CMeTilSetting.e補間法) As InterpolationMode
        Select Case 補間法
            Case CMeTilSetting.e補間法.Low : Return InterpolationMode.Low
            Case CMeTilSetting.e補間法.NearestNeighbor : Return InterpolationMode.NearestNeighbor
            Case CMeTilSetting.e補間法.Bilinear : Return InterpolationMode.Bilinear
            Case CMeTilSetting.e補間法.Bicubic : Return InterpolationMode.Bicubic
            Case CMeTilSetting.e補間法.High : Return InterpolationMode.High
            Case CMeTilSetting.e補間法.HighQualityBilinear : Return InterpolationMode.HighQualityBilinear
            Case CMeTilSetting.e補間法.HighQualityBicubic : Return InterpolationMode.HighQualityBicubic
            ' Reached only by an integer cast into e補間法 that matches no member, such as 99; GDI+
            ' then picks its default mode.
            Case Else
                Return InterpolationMode.Default
        End Select
    End Function

#End Region

#Region "設定のロード・セーブ"
    ''' <summary>
    ''' Writes every public field of cls to Filename as XML; cls is only read, never replaced. Any
    ''' exception is caught and told to the user in a message box; the file is closed either way.
    ''' </summary>
    Public Shared Sub SaveXml(ByRef cls As CMeTilSetting, ByVal Filename As String)
        Try

            ' The serializer is built for CMeTilSetting. It reads public fields and skips the
            ' XmlIgnore properties, so each value appears once, under its underscore name.
            With New XmlSerializer(GetType(CMeTilSetting)) '.xmlファイルへ保存
                ' FileMode.Create creates the file or truncates an existing one to zero length
                ' before anything is written.
                Using fs As New FileStream(Filename, FileMode.Create)
                    ' Enums are written as member names, Booleans as true or false, Singles as
                    ' numbers, and Size as nested Width and Height elements.
                    .Serialize(fs, cls)
                    fs.Close()
                    fs.Dispose()
                End Using
            End With

        Catch ex As Exception
            MsgBox("""" & System.IO.Path.GetFileName(Filename) & """ に保存できませんでした。", MsgBoxStyle.Exclamation, "保存")
        End Try
    End Sub
    ''' <summary>
    ''' Returns a new instance built from the XML file, or Nothing on any failure, so callers must
    ''' check the result before use.
    ''' </summary>
    Public Shared Function LoadXml(ByVal Filename As String) As CMeTilSetting
        Try

            With New XmlSerializer(GetType(CMeTilSetting)) 'xmlファイルから読み込み
                ' FileMode.Open requires the file to exist; a missing file throws, and the Catch
                ' turns that into Nothing.
                Using fs As New FileStream(Filename, FileMode.Open)
                    ' Elements with unknown names are skipped, and fields missing from the file keep a
                    ' fresh instance's values: 0, False, Nothing or the first enum member. Enum text
                    ' that matches no member name throws, which ends in Nothing.
                    Dim cls As CMeTilSetting = CType(.Deserialize(fs), CMeTilSetting)
                    fs.Close()
                    fs.Dispose()

                    Return cls
                End Using

            End With

        Catch ex As Exception
            ' Every load failure ends here: missing or locked file, malformed XML, or a bad enum
            ' name.
            Return Nothing
        End Try
    End Function

#End Region


End Class
