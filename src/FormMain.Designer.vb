Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlTypes
Imports System.Resources

Partial Public Class FormMain
	Inherits System.Windows.Forms.Form


#Region " Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As ResourceManager = New ResourceManager(GetType(FormMain))
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.MenuItemFile = New System.Windows.Forms.MenuItem
        Me.MenuItemExit = New System.Windows.Forms.MenuItem
        Me.MenuItemEdit = New System.Windows.Forms.MenuItem
        Me.MenuItemCopy = New System.Windows.Forms.MenuItem
        Me.MenuItemPaste = New System.Windows.Forms.MenuItem
        Me.MenuItemClear = New System.Windows.Forms.MenuItem
        Me.MenuItemRireki = New System.Windows.Forms.MenuItem
        Me.MenuItemWindow = New System.Windows.Forms.MenuItem
        Me.MenuItemSetting = New System.Windows.Forms.MenuItem
        Me.MenuItemEnvironment = New System.Windows.Forms.MenuItem
        Me.MenuItemDefaultWindowSize = New System.Windows.Forms.MenuItem
        Me.MenuItemFontSize = New System.Windows.Forms.MenuItem
        Me.MenuItemFontSize_S = New System.Windows.Forms.MenuItem
        Me.MenuItemFontSize_M = New System.Windows.Forms.MenuItem
        Me.MenuItemFontSize_L = New System.Windows.Forms.MenuItem
        Me.MenuItemListBox = New System.Windows.Forms.MenuItem
        Me.MenuItemMainRegist = New System.Windows.Forms.MenuItem
        Me.MenuItemMainDelete = New System.Windows.Forms.MenuItem
        Me.MenuItemMainAllDelete = New System.Windows.Forms.MenuItem
        Me.MenuItemBarListBox = New System.Windows.Forms.MenuItem
        Me.MenuItemMainShowListbox = New System.Windows.Forms.MenuItem
        Me.MenuItemHelp = New System.Windows.Forms.MenuItem
        Me.MenuItemUsage = New System.Windows.Forms.MenuItem
        Me.MenuItemVersion = New System.Windows.Forms.MenuItem
        Me.MenuItemDiskSet = New System.Windows.Forms.MenuItem
        Me.MenuItemCopyright = New System.Windows.Forms.MenuItem
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabPageMoji = New System.Windows.Forms.TabPage
        Me.ListBoxMojiResult = New System.Windows.Forms.ListBox
        Me.BorderPanel = New System.Windows.Forms.Panel
        Me.ListViewTitle = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButtonMojiClear = New System.Windows.Forms.Button
        Me.ButtonMojiSearch = New System.Windows.Forms.Button
        Me.TextBoxMojiSearch = New System.Windows.Forms.TextBox
        Me.ContextYoureiKensakuMenu = New System.Windows.Forms.ContextMenu
        Me.TabPageTegaki = New System.Windows.Forms.TabPage
        Me.BackPanel = New System.Windows.Forms.Panel
        Me.KuzushijiViewResult = New KuzushijiComponent.KuzushijiView
        Me.OCX_Line_R = New System.Windows.Forms.PictureBox
        Me.OCX_Line_L = New System.Windows.Forms.PictureBox
        Me.OCX_Line_T = New System.Windows.Forms.PictureBox
        Me.OCX_Line_B = New System.Windows.Forms.PictureBox
        Me.AxHistoricalCrX1 = New AxHistoricalCrXControl.AxHistoricalCrX
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label_Result = New System.Windows.Forms.Label
        Me.BackGroundPanel = New System.Windows.Forms.Panel
        Me.LB_MotojiKouho = New System.Windows.Forms.ListBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GyouSouIcon = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboGyousouResult = New System.Windows.Forms.ComboBox
        Me.ListBoxKaisho = New System.Windows.Forms.ListBox
        Me.ContextMenuKuzushijiView = New System.Windows.Forms.ContextMenu
        Me.MenuItemContextRegist = New System.Windows.Forms.MenuItem
        Me.MenuItemContextDelete = New System.Windows.Forms.MenuItem
        Me.MenuItemContextAllDelete = New System.Windows.Forms.MenuItem
        Me.MenuItemBar = New System.Windows.Forms.MenuItem
        Me.MenuItemContextShowListbox = New System.Windows.Forms.MenuItem
        Me.ContextMenuYourei = New System.Windows.Forms.ContextMenu
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.TabControl.SuspendLayout()
        Me.TabPageMoji.SuspendLayout()
        Me.BorderPanel.SuspendLayout()
        Me.TabPageTegaki.SuspendLayout()
        Me.BackPanel.SuspendLayout()
        CType(Me.AxHistoricalCrX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackGroundPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFile, Me.MenuItemEdit, Me.MenuItemRireki, Me.MenuItemWindow, Me.MenuItemSetting, Me.MenuItemListBox, Me.MenuItemHelp})
        '
        'MenuItemFile
        '
        Me.MenuItemFile.Index = 0
        Me.MenuItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemExit})
        Me.MenuItemFile.Text = "ﾌｧｲﾙ(&F)"
        '
        'MenuItemExit
        '
        Me.MenuItemExit.Index = 0
        Me.MenuItemExit.Text = "終了(&Q)"
        '
        'MenuItemEdit
        '
        Me.MenuItemEdit.Index = 1
        Me.MenuItemEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemCopy, Me.MenuItemPaste, Me.MenuItemClear})
        Me.MenuItemEdit.Text = "編集(&E)"
        '
        'MenuItemCopy
        '
        Me.MenuItemCopy.Index = 0
        Me.MenuItemCopy.Text = "コピー"
        '
        'MenuItemPaste
        '
        Me.MenuItemPaste.Index = 1
        Me.MenuItemPaste.Text = "ペースト"
        '
        'MenuItemClear
        '
        Me.MenuItemClear.Index = 2
        Me.MenuItemClear.Text = "クリア"
        '
        'MenuItemRireki
        '
        Me.MenuItemRireki.Index = 2
        Me.MenuItemRireki.Text = "履歴(&R)"
        '
        'MenuItemWindow
        '
        Me.MenuItemWindow.Index = 3
        Me.MenuItemWindow.Text = "ｳｲﾝﾄﾞｳ(&W)"
        '
        'MenuItemSetting
        '
        Me.MenuItemSetting.Index = 4
        Me.MenuItemSetting.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemEnvironment, Me.MenuItemDefaultWindowSize, Me.MenuItemFontSize})
        Me.MenuItemSetting.Text = "設定(&S)"
        '
        'MenuItemEnvironment
        '
        Me.MenuItemEnvironment.Index = 0
        Me.MenuItemEnvironment.Text = "環境設定"
        '
        'MenuItemDefaultWindowSize
        '
        Me.MenuItemDefaultWindowSize.Index = 1
        Me.MenuItemDefaultWindowSize.Text = "表示サイズ初期化"
        '
        'MenuItemFontSize
        '
        Me.MenuItemFontSize.Index = 2
        Me.MenuItemFontSize.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFontSize_S, Me.MenuItemFontSize_M, Me.MenuItemFontSize_L})
        Me.MenuItemFontSize.Text = "フォントサイズ"
        '
        'MenuItemFontSize_S
        '
        Me.MenuItemFontSize_S.Checked = True
        Me.MenuItemFontSize_S.Index = 0
        Me.MenuItemFontSize_S.Text = "フォントの大きさ（小）"
        '
        'MenuItemFontSize_M
        '
        Me.MenuItemFontSize_M.Index = 1
        Me.MenuItemFontSize_M.Text = "フォントの大きさ（中）"
        '
        'MenuItemFontSize_L
        '
        Me.MenuItemFontSize_L.Index = 2
        Me.MenuItemFontSize_L.Text = "フォントの大きさ（大）"
        '
        'MenuItemListBox
        '
        Me.MenuItemListBox.Index = 5
        Me.MenuItemListBox.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemMainRegist, Me.MenuItemMainDelete, Me.MenuItemMainAllDelete, Me.MenuItemBarListBox, Me.MenuItemMainShowListbox})
        Me.MenuItemListBox.Text = "ﾘｽﾄﾎﾞｯｸｽ(&L)"
        '
        'MenuItemMainRegist
        '
        Me.MenuItemMainRegist.Index = 0
        Me.MenuItemMainRegist.Text = "登録する"
        '
        'MenuItemMainDelete
        '
        Me.MenuItemMainDelete.Index = 1
        Me.MenuItemMainDelete.Text = "削除する"
        '
        'MenuItemMainAllDelete
        '
        Me.MenuItemMainAllDelete.Index = 2
        Me.MenuItemMainAllDelete.Text = "全て削除する"
        '
        'MenuItemBarListBox
        '
        Me.MenuItemBarListBox.Index = 3
        Me.MenuItemBarListBox.Text = "-"
        '
        'MenuItemMainShowListbox
        '
        Me.MenuItemMainShowListbox.Index = 4
        Me.MenuItemMainShowListbox.Text = "リストボックス表示"
        '
        'MenuItemHelp
        '
        Me.MenuItemHelp.Index = 6
        Me.MenuItemHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemUsage, Me.MenuItemVersion, Me.MenuItemDiskSet, Me.MenuItemCopyright})
        Me.MenuItemHelp.Text = "ﾍﾙﾌﾟ(&H)"
        '
        'MenuItemUsage
        '
        Me.MenuItemUsage.Index = 0
        Me.MenuItemUsage.Text = "使い方"
        '
        'MenuItemVersion
        '
        Me.MenuItemVersion.Index = 1
        Me.MenuItemVersion.Text = "バージョン情報"
        '
        'MenuItemDiskSet
        '
        Me.MenuItemDiskSet.Index = 2
        Me.MenuItemDiskSet.Text = "ディスク認証について"
        '
        'MenuItemCopyright
        '
        Me.MenuItemCopyright.Index = 3
        Me.MenuItemCopyright.Text = "著作権について"
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.TabPageMoji)
        Me.TabControl.Controls.Add(Me.TabPageTegaki)
        Me.TabControl.Location = New System.Drawing.Point(8, 8)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(472, 498)
        Me.TabControl.TabIndex = 0
        '
        'TabPageMoji
        '
        Me.TabPageMoji.BackColor = System.Drawing.Color.White
        Me.TabPageMoji.Controls.Add(Me.ListBoxMojiResult)
        Me.TabPageMoji.Controls.Add(Me.BorderPanel)
        Me.TabPageMoji.Controls.Add(Me.Label3)
        Me.TabPageMoji.Controls.Add(Me.Label1)
        Me.TabPageMoji.Controls.Add(Me.ButtonMojiClear)
        Me.TabPageMoji.Controls.Add(Me.ButtonMojiSearch)
        Me.TabPageMoji.Controls.Add(Me.TextBoxMojiSearch)
        Me.TabPageMoji.ImageIndex = 0
        Me.TabPageMoji.Location = New System.Drawing.Point(4, 21)
        Me.TabPageMoji.Name = "TabPageMoji"
        Me.TabPageMoji.Size = New System.Drawing.Size(464, 473)
        Me.TabPageMoji.TabIndex = 0
        Me.TabPageMoji.Text = " 文字入力検索 "
        '
        'ListBoxMojiResult
        '
        Me.ListBoxMojiResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxMojiResult.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListBoxMojiResult.IntegralHeight = False
        Me.ListBoxMojiResult.ItemHeight = 15
        Me.ListBoxMojiResult.Location = New System.Drawing.Point(8, 124)
        Me.ListBoxMojiResult.Name = "ListBoxMojiResult"
        Me.ListBoxMojiResult.Size = New System.Drawing.Size(446, 350)
        Me.ListBoxMojiResult.TabIndex = 3
        '
        'BorderPanel
        '
        Me.BorderPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BorderPanel.Controls.Add(Me.ListViewTitle)
        Me.BorderPanel.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.BorderPanel.Location = New System.Drawing.Point(8, 100)
        Me.BorderPanel.Name = "BorderPanel"
        Me.BorderPanel.Size = New System.Drawing.Size(448, 40)
        Me.BorderPanel.TabIndex = 14
        '
        'ListViewTitle
        '
        Me.ListViewTitle.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.ListViewTitle.AutoArrange = False
        Me.ListViewTitle.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewTitle.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewTitle.HideSelection = False
        Me.ListViewTitle.Location = New System.Drawing.Point(0, 0)
        Me.ListViewTitle.MultiSelect = False
        Me.ListViewTitle.Name = "ListViewTitle"
        Me.ListViewTitle.Scrollable = False
        Me.ListViewTitle.Size = New System.Drawing.Size(2000, 150)
        Me.ListViewTitle.TabIndex = 14
        Me.ListViewTitle.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "用例◇よみ"
        Me.ColumnHeader1.Width = 3000
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(240, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "■検索したい語句を入力してください。"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "■用例一覧"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ButtonMojiClear
        '
        Me.ButtonMojiClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMojiClear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonMojiClear.Location = New System.Drawing.Point(360, 40)
        Me.ButtonMojiClear.Name = "ButtonMojiClear"
        Me.ButtonMojiClear.Size = New System.Drawing.Size(88, 24)
        Me.ButtonMojiClear.TabIndex = 2
        Me.ButtonMojiClear.Text = "クリア"
        '
        'ButtonMojiSearch
        '
        Me.ButtonMojiSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMojiSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonMojiSearch.Location = New System.Drawing.Point(264, 40)
        Me.ButtonMojiSearch.Name = "ButtonMojiSearch"
        Me.ButtonMojiSearch.Size = New System.Drawing.Size(88, 24)
        Me.ButtonMojiSearch.TabIndex = 1
        Me.ButtonMojiSearch.Text = "検索"
        '
        'TextBoxMojiSearch
        '
        Me.TextBoxMojiSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxMojiSearch.ContextMenu = Me.ContextYoureiKensakuMenu
        Me.TextBoxMojiSearch.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxMojiSearch.ImeMode = System.Windows.Forms.ImeMode.On
        Me.TextBoxMojiSearch.Location = New System.Drawing.Point(8, 40)
        Me.TextBoxMojiSearch.MaxLength = 64
        Me.TextBoxMojiSearch.Name = "TextBoxMojiSearch"
        Me.TextBoxMojiSearch.Size = New System.Drawing.Size(248, 26)
        Me.TextBoxMojiSearch.TabIndex = 0
        Me.TextBoxMojiSearch.Text = ""
        '
        'TabPageTegaki
        '
        Me.TabPageTegaki.BackColor = System.Drawing.Color.White
        Me.TabPageTegaki.Controls.Add(Me.BackPanel)
        Me.TabPageTegaki.Controls.Add(Me.OCX_Line_R)
        Me.TabPageTegaki.Controls.Add(Me.OCX_Line_L)
        Me.TabPageTegaki.Controls.Add(Me.OCX_Line_T)
        Me.TabPageTegaki.Controls.Add(Me.OCX_Line_B)
        Me.TabPageTegaki.Controls.Add(Me.AxHistoricalCrX1)
        Me.TabPageTegaki.Controls.Add(Me.PictureBox1)
        Me.TabPageTegaki.Controls.Add(Me.Label_Result)
        Me.TabPageTegaki.Controls.Add(Me.BackGroundPanel)
        Me.TabPageTegaki.Controls.Add(Me.ListBoxKaisho)
        Me.TabPageTegaki.ImageIndex = 1
        Me.TabPageTegaki.Location = New System.Drawing.Point(4, 21)
        Me.TabPageTegaki.Name = "TabPageTegaki"
        Me.TabPageTegaki.Size = New System.Drawing.Size(464, 473)
        Me.TabPageTegaki.TabIndex = 1
        Me.TabPageTegaki.Text = "手書き入力検索"
        '
        'BackPanel
        '
        Me.BackPanel.BackColor = System.Drawing.SystemColors.HotTrack
        Me.BackPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel.Controls.Add(Me.KuzushijiViewResult)
        Me.BackPanel.Location = New System.Drawing.Point(8, 296)
        Me.BackPanel.Name = "BackPanel"
        Me.BackPanel.Size = New System.Drawing.Size(424, 168)
        Me.BackPanel.TabIndex = 22
        '
        'KuzushijiViewResult
        '
        Me.KuzushijiViewResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KuzushijiViewResult.BackColor = System.Drawing.SystemColors.Window
        Me.KuzushijiViewResult.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.KuzushijiViewResult.Count = CType(0, Short)
        Me.KuzushijiViewResult.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KuzushijiViewResult.KuzushijiControlBackColor = KuzushijiComponent.BackGrand.UmishibaColor
        Me.KuzushijiViewResult.Location = New System.Drawing.Point(0, 0)
        Me.KuzushijiViewResult.Name = "KuzushijiViewResult"
        Me.KuzushijiViewResult.Size = New System.Drawing.Size(400, 168)
        Me.KuzushijiViewResult.TabIndex = 7
        '
        'OCX_Line_R
        '
        Me.OCX_Line_R.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.OCX_Line_R.Location = New System.Drawing.Point(224, 8)
        Me.OCX_Line_R.Name = "OCX_Line_R"
        Me.OCX_Line_R.Size = New System.Drawing.Size(1, 222)
        Me.OCX_Line_R.TabIndex = 21
        Me.OCX_Line_R.TabStop = False
        '
        'OCX_Line_L
        '
        Me.OCX_Line_L.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.OCX_Line_L.Location = New System.Drawing.Point(8, 8)
        Me.OCX_Line_L.Name = "OCX_Line_L"
        Me.OCX_Line_L.Size = New System.Drawing.Size(1, 222)
        Me.OCX_Line_L.TabIndex = 20
        Me.OCX_Line_L.TabStop = False
        '
        'OCX_Line_T
        '
        Me.OCX_Line_T.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.OCX_Line_T.Location = New System.Drawing.Point(8, 8)
        Me.OCX_Line_T.Name = "OCX_Line_T"
        Me.OCX_Line_T.Size = New System.Drawing.Size(216, 1)
        Me.OCX_Line_T.TabIndex = 19
        Me.OCX_Line_T.TabStop = False
        '
        'OCX_Line_B
        '
        Me.OCX_Line_B.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.OCX_Line_B.Location = New System.Drawing.Point(8, 231)
        Me.OCX_Line_B.Name = "OCX_Line_B"
        Me.OCX_Line_B.Size = New System.Drawing.Size(216, 1)
        Me.OCX_Line_B.TabIndex = 18
        Me.OCX_Line_B.TabStop = False
        '
        'AxHistoricalCrX1
        '
        Me.AxHistoricalCrX1.BackColor = System.Drawing.Color.White
        Me.AxHistoricalCrX1.ContainingControl = Me
        Me.AxHistoricalCrX1.Location = New System.Drawing.Point(16, 16)
        Me.AxHistoricalCrX1.Name = "AxHistoricalCrX1"
        Me.AxHistoricalCrX1.OcxState = CType(resources.GetObject("AxHistoricalCrX1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxHistoricalCrX1.Size = New System.Drawing.Size(200, 232)
        Me.AxHistoricalCrX1.TabIndex = 4
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(24, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        '
        'Label_Result
        '
        Me.Label_Result.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_Result.Location = New System.Drawing.Point(8, 256)
        Me.Label_Result.Name = "Label_Result"
        Me.Label_Result.Size = New System.Drawing.Size(176, 16)
        Me.Label_Result.TabIndex = 15
        Me.Label_Result.Text = "■検索結果"
        Me.Label_Result.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'BackGroundPanel
        '
        Me.BackGroundPanel.Controls.Add(Me.LB_MotojiKouho)
        Me.BackGroundPanel.Controls.Add(Me.Label5)
        Me.BackGroundPanel.Controls.Add(Me.GyouSouIcon)
        Me.BackGroundPanel.Controls.Add(Me.Label4)
        Me.BackGroundPanel.Controls.Add(Me.ComboGyousouResult)
        Me.BackGroundPanel.Location = New System.Drawing.Point(240, 8)
        Me.BackGroundPanel.Name = "BackGroundPanel"
        Me.BackGroundPanel.Size = New System.Drawing.Size(208, 240)
        Me.BackGroundPanel.TabIndex = 13
        '
        'LB_MotojiKouho
        '
        Me.LB_MotojiKouho.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LB_MotojiKouho.IntegralHeight = False
        Me.LB_MotojiKouho.ItemHeight = 12
        Me.LB_MotojiKouho.Location = New System.Drawing.Point(8, 82)
        Me.LB_MotojiKouho.Name = "LB_MotojiKouho"
        Me.LB_MotojiKouho.Size = New System.Drawing.Size(184, 136)
        Me.LB_MotojiKouho.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(174, 21)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "■もと字体候補"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'GyouSouIcon
        '
        Me.GyouSouIcon.Image = CType(resources.GetObject("GyouSouIcon.Image"), System.Drawing.Image)
        Me.GyouSouIcon.Location = New System.Drawing.Point(8, 32)
        Me.GyouSouIcon.Name = "GyouSouIcon"
        Me.GyouSouIcon.Size = New System.Drawing.Size(24, 24)
        Me.GyouSouIcon.TabIndex = 15
        Me.GyouSouIcon.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 23)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "■検索数を選択してください。"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ComboGyousouResult
        '
        Me.ComboGyousouResult.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGyousouResult.Items.AddRange(New Object() {"10", "20", "30", "40", "50"})
        Me.ComboGyousouResult.Location = New System.Drawing.Point(32, 32)
        Me.ComboGyousouResult.Name = "ComboGyousouResult"
        Me.ComboGyousouResult.Size = New System.Drawing.Size(104, 20)
        Me.ComboGyousouResult.TabIndex = 13
        '
        'ListBoxKaisho
        '
        Me.ListBoxKaisho.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxKaisho.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListBoxKaisho.IntegralHeight = False
        Me.ListBoxKaisho.ItemHeight = 15
        Me.ListBoxKaisho.Location = New System.Drawing.Point(8, 314)
        Me.ListBoxKaisho.Name = "ListBoxKaisho"
        Me.ListBoxKaisho.Size = New System.Drawing.Size(440, 152)
        Me.ListBoxKaisho.TabIndex = 6
        '
        'ContextMenuKuzushijiView
        '
        Me.ContextMenuKuzushijiView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemContextRegist, Me.MenuItemContextDelete, Me.MenuItemContextAllDelete, Me.MenuItemBar, Me.MenuItemContextShowListbox})
        '
        'MenuItemContextRegist
        '
        Me.MenuItemContextRegist.Index = 0
        Me.MenuItemContextRegist.Text = "登録する"
        '
        'MenuItemContextDelete
        '
        Me.MenuItemContextDelete.Index = 1
        Me.MenuItemContextDelete.Text = "削除する"
        '
        'MenuItemContextAllDelete
        '
        Me.MenuItemContextAllDelete.Index = 2
        Me.MenuItemContextAllDelete.Text = "全て削除する"
        '
        'MenuItemBar
        '
        Me.MenuItemBar.Index = 3
        Me.MenuItemBar.Text = "-"
        '
        'MenuItemContextShowListbox
        '
        Me.MenuItemContextShowListbox.Index = 4
        Me.MenuItemContextShowListbox.Text = "リストボックス表示"
        '
        'FormMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(488, 523)
        Me.Controls.Add(Me.TabControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(200, 100)
        Me.Menu = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(496, 550)
        Me.Name = "FormMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "『ＣＤ－ＲＯＭ版 くずし字解読用例辞典』"
        Me.TabControl.ResumeLayout(False)
        Me.TabPageMoji.ResumeLayout(False)
        Me.BorderPanel.ResumeLayout(False)
        Me.TabPageTegaki.ResumeLayout(False)
        Me.BackPanel.ResumeLayout(False)
        CType(Me.AxHistoricalCrX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BackGroundPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
