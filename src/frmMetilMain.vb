Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field below is declared Friend WithEvents, so any method of this class that
    ''' names one in a Handles clause is wired to its events automatically, and assigning a
    ''' different control to the field moves those handlers to the new object; Friend also lets
    ''' other code in the same assembly reach these controls directly.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileRescan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The nine numbered items under this entry are separate fields with no index of their own; a
    ''' ToolStripMenuItem array like those declared further down can hold such a fixed set so a loop
    ''' can address them by position, and an array declared with upper bound 8 has exactly nine
    ''' slots, 0 to 8.
    ''' </summary>
    Friend WithEvents mnuFileInputs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileInput9 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Same nine-slot pattern as the input list above, one field per numbered entry.
    ''' </summary>
    Friend WithEvents mnuFileOutputs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutput9 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Same nine-slot pattern again, here under the project entry.
    ''' </summary>
    Friend WithEvents mnuFileProjects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileProject1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileProject2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileProject3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileProject4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileProject5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileProject6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileProject7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileProject8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileProject9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditConv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditPrev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoom150 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoom100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoom50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoom25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoom75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewZoom300 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage_Text As System.Windows.Forms.TabPage
    Friend WithEvents btnGroupMin As System.Windows.Forms.Button
    Friend WithEvents btnGroupDelete As System.Windows.Forms.Button
    Friend WithEvents btnGroupAdd As System.Windows.Forms.Button
    Friend WithEvents chkGrid As System.Windows.Forms.CheckBox
    Friend WithEvents chkDangumi As System.Windows.Forms.CheckBox
    Friend WithEvents btnFileRescan As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnTooTestView As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFileSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFileLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents labMessage As System.Windows.Forms.Label
    Friend WithEvents picView As System.Windows.Forms.PictureBox
    Friend WithEvents btnToolSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnToolOption As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents grpLine As System.Windows.Forms.GroupBox
    Friend WithEvents chkLineIsDown As System.Windows.Forms.CheckBox
    Friend WithEvents chkLineIsPageFoot As System.Windows.Forms.CheckBox
    Friend WithEvents chkLineIsPageHead As System.Windows.Forms.CheckBox
    Friend WithEvents chkLineIsAddCr As System.Windows.Forms.CheckBox
    Friend WithEvents chkLineIsFoot As System.Windows.Forms.CheckBox
    Friend WithEvents chkLineIsHead As System.Windows.Forms.CheckBox
    Friend WithEvents chkLineIsVisible As System.Windows.Forms.CheckBox
    Friend WithEvents labLine As System.Windows.Forms.Label
    Friend WithEvents chkLineIsPicture As System.Windows.Forms.CheckBox
    Friend WithEvents pnlPage As System.Windows.Forms.Panel
    Friend WithEvents btnPage_Line As System.Windows.Forms.Button
    Friend WithEvents btnPage_Group As System.Windows.Forms.Button
    Friend WithEvents btnPage_Page As System.Windows.Forms.Button
    Friend WithEvents labRubiCount As System.Windows.Forms.Label
    Friend WithEvents btnLineRubi As System.Windows.Forms.Button
    Friend WithEvents btnLineRubiMelt As System.Windows.Forms.Button
    Friend WithEvents btnLineMelt As System.Windows.Forms.Button
    Friend WithEvents btnLineWitdh As System.Windows.Forms.Button
    Friend WithEvents btnLineWitdhR As System.Windows.Forms.Button
    Friend WithEvents btnLineWitdhL As System.Windows.Forms.Button
    Friend WithEvents btnLineDelete As System.Windows.Forms.Button
    Friend WithEvents btnLineRubiDelete As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolHist As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolTip component holds one text per control, set with SetToolTip, and shows it while the
    ''' pointer rests on that control.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnInputArc As System.Windows.Forms.Button
    ''' <summary>
    ''' Same nine-slot pattern as the other recent lists, here for archive files.
    ''' </summary>
    Friend WithEvents mnuFileArcFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileArc1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileArc2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileArc3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileArc4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileArc5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileArc6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileArc7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileArc8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileArc9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuInputArc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage_Page As System.Windows.Forms.TabPage
    Friend WithEvents grpPage_Level As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnRescan_Page As System.Windows.Forms.Button
    ''' <summary>
    ''' Same NumericUpDown rules as the group boxes: Decimal Value, and an exception for values
    ''' outside Minimum to Maximum.
    ''' </summary>
    Friend WithEvents numPageAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpPageType As System.Windows.Forms.GroupBox
    Friend WithEvents radPageType_Pic As System.Windows.Forms.RadioButton
    Friend WithEvents radPageType_Yoko As System.Windows.Forms.RadioButton
    Friend WithEvents radPageType_Tate As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Three NumericUpDown boxes for Max, Half and Min; each enforces only its own Minimum and
    ''' Maximum, so nothing declared here keeps the three in any order relative to one another.
    ''' </summary>
    Friend WithEvents numLevelMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLevelHalf As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLevelMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnLevelCopy As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnHist As System.Windows.Forms.Button
    Friend WithEvents chkBW As System.Windows.Forms.CheckBox
    Friend WithEvents mnuViewBW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPageMemo As System.Windows.Forms.TextBox
    Friend WithEvents mnuViewGroupNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolLevelCopy As System.Windows.Forms.ToolStripMenuItem


    '--- GRID --- 
    Public Const CELL_GROUP_CODE As Integer = 0
    ''' <summary>
    ''' Each constant in this block is a fixed position number, starting from 0 for CELL_GROUP_CODE,
    ''' so reordering them changes which slot every user of the constant refers to.
    ''' </summary>
    Public Const CELL_FILE As Integer = 1
    Public Const CELL_TYPE As Integer = 2
    Public Const CELL_COL As Integer = 3
    Public Const CELL_NOMBRE_OK As Integer = 4
    Public Const CELL_MEMO As Integer = 5
    Public Const CELL_WIDTH As Integer = 6
    Public Const CELL_HEIGHT As Integer = 7
    Public Const CELL_ANGLE As Integer = 8
    Public Const CELL_MOJI As Integer = 9
    Public Const CELL_NOMBRE As Integer = 10
    Public Const CELL_PATH As Integer = 11
    Public Const CELL_SIZE As Integer = 12
    Public Const CELL_LEVEL As Integer = 13
    ''' <summary>
    ''' CELL_MAX is tied to CELL_LEVEL, so it is 13; an array declared with upper bound CELL_MAX has
    ''' 14 elements, 0 through 13, and a loop For i = 0 To CELL_MAX visits all 14. A new position
    ''' added after CELL_LEVEL must have CELL_MAX moved to it, or such loops and arrays stop one
    ''' short.
    ''' </summary>
    Public Const CELL_MAX As Integer = CELL_LEVEL
    '--- GRID --- 



    Public DOC_DocInfo As CDocInfo.sDocInfo '作者/出版社情報.



    ''' <summary>
    ''' Nothing until a frmTestView is created; a form shown modelessly with Show is disposed when
    ''' it closes, so a closed instance left in this field cannot be shown again.
    ''' </summary>
    Private fTestView As frmTestView




    ''' <summary>
    ''' Matrix holds a GDI+ handle and implements IDisposable, so a replaced instance is freed only
    ''' by Dispose or later by its finalizer.
    ''' </summary>
    Private m_Mtx As Drawing2D.Matrix    'ImageMatrix.
    Private m_RevMtx As Drawing2D.Matrix
    Private m_Size As Size        'Viewサイズ.


    ''' <summary>
    ''' Each Bitmap here holds unmanaged GDI+ memory until disposed; a Bitmap constructed directly
    ''' from a file path also keeps that file locked for its whole lifetime.
    ''' </summary>
    Private m_SrcImage As Bitmap    'Directory上の元Image
    Private m_RoleImage As Bitmap      '役物用生成Image.
    Private m_BWImage As Bitmap     'B/W MapImage.


    Private m_Level As CLevel


    ''' <summary>
    ''' ArrayList items come back as Object, so each must be cast to its real type with DirectCast
    ''' or CType before its members are used; a wrong cast throws InvalidCastException.
    ''' </summary>
    Private m_GroupList As ArrayList
    Private m_NovelAnalyze As CMeTilAnalyze


    ''' <summary>
    ''' Typed as Object so it can refer to any kind of selected item; its actual type must be tested
    ''' before members of a specific class are used, and it is Nothing until something is selected.
    ''' </summary>
    Private m_SelectObject As Object


    Private m_Title As String 'form title.

    '■START■[v0.1.1.0]Changed on 2009/10/05
    'Document全般.
    Private m_Filename As String
    ''' <summary>
    ''' These strings start as Nothing, which VB's = operator treats as equal to "".
    ''' </summary>
    Private m_DefaultArc As String
    Private m_DefaultInput As String
    Private m_DefaultOutput As String
    'MeTilProject管理.
    '■E N D■[v0.1.1.0]Changed on 2009/10/05


    '■START■[v0.0.9.0]Added on 2009/09/06
    '■E N D■[v0.0.9.0]Added on 2009/09/06


    Private oldX As Integer
    Private oldY As Integer



End Class
'END_CLASS
'=========================================================== END_OF_CLASS
