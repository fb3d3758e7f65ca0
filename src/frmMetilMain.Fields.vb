Imports System.Windows.Forms
Imports System.Collections
Imports System.IO
Imports System.Environment

Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    ''' <summary>
    ''' Starts in the File archive mode; as a public field, other code may switch it.
    ''' </summary>
    Public m_ArcMode As Arc.eArcMode = Arc.eArcMode.File

    '画像ファイル拡張子一覧
    Public PicExtList() As String = {"jpg", "jpeg", "png", _
        "bmp", "gif", "giff", "tif", "tiff"}


    '編集中判別
    Public bEditing As Boolean = False
    Public bBusy As Boolean = False
    Public bLoading As Boolean = False

    Public bHover As Boolean = False
    Public bStop As Boolean = False
    Public bFromKeys As Boolean = True

    '設定
    Public m_Setting As New CMeTilSetting

    'オプション
    Public m_Option As New CMeTilOption

    'MeTil編集モード
    Public bAutoYomi As Boolean = True 'よみがなのみ自動
    Public bAutoRoma As Boolean = False 'よみがな・ローマ字を自動検索
    Public bTrimKakko As Boolean = True '[~]部分は除去

    'めただBOX 本文は[ ]で囲 む→編集枠にはみだし
    Public bVolume As Boolean = True


    '作者自動検索
    Public bGetAuthor As Boolean = True
    Public strGetAuthorS As String = "["
    ''' <summary>
    ''' Start and end markers default to square brackets.
    ''' </summary>
    Public strGetAuthorE As String = "]"

    '単語辞書
    <System.Xml.Serialization.XmlArrayItem(GetType(CMeTilAnalyze))> _
    Dim m_AnalyzeList As New ArrayList


    '拡大率変更
    Public bFit As Boolean = True
    Public ViewZoom As Single = 2.0F

    ''' <summary>
    ''' The private zoom starts at 1.0, separate from the public ViewZoom of 2.0.
    ''' </summary>
    Dim m_Zoom As Single = 1.0F

    ''' <summary>
    ''' Selection starts empty: no object and the None mode are paired.
    ''' </summary>
    Dim m_SelectMode As eSelectMode = eSelectMode.None

    'アーカイブファイル管理
    Dim m_ArcFiles As New ArrayList

    '入出力管理
    Dim m_Inputs As New ArrayList
    Dim m_Outputs As New ArrayList
    Dim m_Relocations As New ArrayList

    '入出力メニューインスタンス
    Dim objMenuArcFiles(8) As ToolStripMenuItem
    ''' <summary>
    ''' An upper bound of 8 gives nine slots, indices 0 to 8, each Nothing until assigned.
    ''' </summary>
    Dim objMenuInputs(8) As ToolStripMenuItem
    Dim objMenuOutputs(8) As ToolStripMenuItem
    Dim objMenuProjects(8) As ToolStripMenuItem

    ''' <summary>
    ''' Field initializers above run before InitializeComponent builds the designer controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure base disposal runs even if disposing the components throws.
        Try
            ' When disposing is False, the components are left alone; they are also skipped when
            ' no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
