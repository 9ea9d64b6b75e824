' Defines the program's main window and its entry point. Main starts the message loop on a new
' FormMain. Its constructor first lets InitializeComponent build the designer's controls,
' including a HistoricalCrX ActiveX control and a KuzushijiView. It then copies the designer's
' title and minimum size into fields and sets the font, window-size and close-mode values. The
' remaining fields hold per-instance state such as three image sets, the current font and its
' size, search lists and remembered window sizes.
Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports KuzushijiComponent
Imports System.Threading.Thread
Imports System.Threading

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' STAThread puts the UI thread in a single-threaded apartment, which Windows Forms and the
    ''' hosted ActiveX control need for COM. Application.Run blocks until this form closes, so the
    ''' program ends when the main window does.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New FormMain)
    End Sub

    ''' <summary>
    ''' Order matters here: APP_TITLE and the minimum width and height are read from Me only after
    ''' InitializeComponent, so they hold the designer's values. Read any earlier, they would not
    ''' yet carry those values.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        APP_TITLE = Me.Text
        WindowSize_Min_W = Me.MinimumSize.Width
        WindowSize_Min_H = Me.MinimumSize.Height
        ' The secondary window's default size is fixed at 448 by 384 pixels rather than taken from
        ' any form, and is packed into m_sizeDefaultItaijiRuijiWindow a few lines below.
        ItaijiRuijiWindow_W = 448
        ItaijiRuijiWindow_H = 384
        ' 行の高さは文字サイズ + 5 (小 15、中 19、大 21)
        Moji_Size_S = 10
        Moji_Size_M = 14
        Moji_Size_L = 16
        ' m_CloseMode is never assigned in the constructor, so it starts at the Integer default of
        ' 0, which equals CloseMode_Normal.
        CloseMode_Normal = 0
        CloseMode_NoQuery = 1

        ' The starting size is the small one, 10 points, and m_Font is built at that same size, so
        ' m_FontSize and m_Font start out in agreement.
        m_FontSize = Moji_Size_S
        ' The Font constructor takes a family name and a size in points. If that family is not
        ' installed, GDI+ substitutes a default family instead of failing.
        m_Font = New System.Drawing.Font("MS UI Gothic", Moji_Size_S)
        ' Me.Size at this point is still the designer's size, captured before the user can resize
        ' anything, so it can serve as the size to restore to.
        m_sizeDefaultMainWindow = Me.Size
        m_sizeDefaultItaijiRuijiWindow = New Size(ItaijiRuijiWindow_W, ItaijiRuijiWindow_H)

        ' All three lists are created empty here, so later code can Add to them without checking
        ' for Nothing. aryItaijiRuijiForm is Public, so code outside this form reaches the same
        ' list instance.
        aryItaijiRuijiForm = New ArrayList
        aryRightClickSearch = New ArrayList
        aryHistorySearch = New ArrayList
    End Sub

    ' Form は、コンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are disposed only on the disposing path. When called from a finalizer
        ' they may already have been finalized, so they are left alone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the form's window handle and its child controls are
        ' released either way.
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents MenuItemClear As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Declaring the controls WithEvents lets methods handle their events with Handles clauses.
    ''' Assigning a different control to one of these fields moves those handlers to the new
    ''' instance.
    ''' </summary>
    Friend WithEvents MenuItemContextShowListbox As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemContextAllDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemContextDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemContextRegist As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuKuzushijiView As System.Windows.Forms.ContextMenu
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemUsage As System.Windows.Forms.MenuItem
    Friend WithEvents OCX_Line_R As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemRireki As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPaste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSetting As System.Windows.Forms.MenuItem
    Friend WithEvents OCX_Line_L As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemEnvironment As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuItemDefaultWindowSize As System.Windows.Forms.MenuItem
    Friend WithEvents OCX_Line_T As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemBar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemBarListBox As System.Windows.Forms.MenuItem
    Friend WithEvents ListBoxMojiResult As System.Windows.Forms.ListBox
    Friend WithEvents OCX_Line_B As System.Windows.Forms.PictureBox
    Friend WithEvents GyouSouIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LB_MotojiKouho As System.Windows.Forms.ListBox
    Friend WithEvents MenuItemDiskSet As System.Windows.Forms.MenuItem
    Friend WithEvents ListViewTitle As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents BorderPanel As System.Windows.Forms.Panel
    Friend WithEvents BackGroundPanel As System.Windows.Forms.Panel
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPageTegaki As System.Windows.Forms.TabPage
    Friend WithEvents BackPanel As System.Windows.Forms.Panel
    Friend WithEvents TabPageMoji As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ButtonMojiClear As System.Windows.Forms.Button
    Friend WithEvents ButtonMojiSearch As System.Windows.Forms.Button
    Friend WithEvents Label_Result As System.Windows.Forms.Label
    Friend WithEvents ComboGyousouResult As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxMojiSearch As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MenuItemExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFontSize As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemVersion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFontSize_L As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemCopyright As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemListBox As System.Windows.Forms.MenuItem
    Friend WithEvents AxHistoricalCrX1 As AxHistoricalCrXControl.AxHistoricalCrX
    Friend WithEvents MenuItemMainRegist As System.Windows.Forms.MenuItem
    Friend WithEvents KuzushijiViewResult As KuzushijiComponent.KuzushijiView
    Friend WithEvents MenuItemWindow As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuYourei As System.Windows.Forms.ContextMenu
    Friend WithEvents ListBoxKaisho As System.Windows.Forms.ListBox
    Friend WithEvents MenuItemFontSize_M As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemMainDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemMainAllDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemMainShowListbox As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFontSize_S As System.Windows.Forms.MenuItem

#End Region

    ''' <summary>
    ''' These are ordinary fields, not constants; Sub New gives them their values right after
    ''' InitializeComponent.
    ''' </summary>
    Private APP_TITLE As String
    Private WindowSize_Min_W As Integer
    Private WindowSize_Min_H As Integer
    Private ItaijiRuijiWindow_W As Integer
    Private ItaijiRuijiWindow_H As Integer
    Private Moji_Size_S As Integer
    Private Moji_Size_M As Integer
    Private Moji_Size_L As Integer
    ''' <summary>
    ''' Sub New gives the two modes different values so that m_CloseMode can tell them apart.
    ''' </summary>
    Private CloseMode_Normal As Integer
    Private CloseMode_NoQuery As Integer

    '多重起動を回避するためのメンバ
    Private Shared _mutex As Mutex

    Public aryItaijiRuijiForm As ArrayList

    ''' <summary>
    ''' The images are declared in three sets of six: unsuffixed, _M and _L. This follows the same
    ''' suffix pattern as Moji_Size_S, Moji_Size_M and Moji_Size_L.
    ''' </summary>
    Private m_imgIchi As Image
    Private m_imgNi As Image
    Private m_imgUe As Image
    Private m_imgShita As Image
    Private m_imgRe As Image
    Private m_imgIchire As Image
    Private m_imgIchi_M As Image
    Private m_imgNi_M As Image
    Private m_imgUe_M As Image
    Private m_imgShita_M As Image
    Private m_imgRe_M As Image
    Private m_imgIchire_M As Image
    Private m_imgIchi_L As Image
    Private m_imgNi_L As Image
    Private m_imgUe_L As Image
    Private m_imgShita_L As Image
    Private m_imgRe_L As Image
    Private m_imgIchire_L As Image
    Private m_bNoImage As Boolean   '画像なしの場合に一時的に画像を消す
    Private aryRightClickSearch As ArrayList '右クリックで選択した文字列を書き込む
    Private aryHistorySearch As ArrayList '直前２０件の文字列を保存する

    Private m_formRegBox As FormRegBox
    Private m_formEnvironment As FormEnvironment
    Private m_FontSize As Integer
    Private m_Font As Font
    Private m_CloseMode As Integer

    Private m_a1 As Integer
    Private m_a2 As Integer
    Private m_dsa As Long
    Private resizeEA As EventArgs

    Private m_W As Integer
    Private m_H As Integer
    Private m_OCX As Integer
    Private m_Motoji As String
    Private m_View_MAX_COUNT_DIALOG As Boolean
    Private m_sizeDefaultMainWindow As Size
    Private m_sizeDefaultItaijiRuijiWindow As Size
    ''' <summary>
    ''' Unlike the default size, this is Public and starts at 0 by 0 until assigned. Size is a
    ''' structure, so reading it yields a copy, and changing that copy leaves this field unchanged.
    ''' </summary>
    Public m_nowItaijiRuijiWindow As Size
    ''' <summary>
    ''' Int16 is 16-bit, so this counter tops out at 32767, while the other counters are 32-bit
    ''' Integer.
    ''' </summary>
    Private m_GyouShoCount As Int16
    Private m_View_Count As Integer
    Private m_Y As Integer
    Private m_formViewUsage As FormViewUsage
    Private m_strLastSearchWord As String
    ''' <summary>
    ''' Declared without bounds, this array is Nothing until an array is assigned to it.
    ''' </summary>
    Private m_BData() As Byte

    ''' <summary>
    ''' Nothing in the constructor sets this flag, so it starts False.
    ''' </summary>
    Private IsThemeActive As Boolean

End Class
