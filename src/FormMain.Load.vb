' Runs the main window's whole startup sequence. It allows only one running instance, validates
' the serial number stored in the machine registry key, optionally shows a splash screen, and
' opens OLE DB connections to the installed dictionary files and to a per-user database it ensures
' exists. It then loads the kaeriten images at three sizes and restores window geometry and search
' history from the per-user registry key. Finally it compares the recorded install date with today
' and uses two per-user flags to decide whether the original disc must be presented, looping the
' disk-check dialog while the shared g_result stays negative. Most setup failures end the process
' with Environment.Exit(1) or close the form in the no-query close mode, but a failed image load
' only sets m_bNoImage and startup continues.
Option Strict Off
Option Explicit On 

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Threading.Thread
Imports Microsoft.Win32.Registry
Imports KuzushijiComponent
Imports System.Web
Imports System.Data.OleDb
Imports eKuzushiDictionary.HtmlListener_Win32
Imports System.Runtime.InteropServices
Imports System
Imports System.Threading
Imports Microsoft.VisualBasic


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps run strictly in order, and each fatal failure stops the process before later steps
    ''' run, so later code can rely on g_regLocalMachine, g_strInstallFolder and the open
    ''' connections already being set.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' wkDate1 first holds the user database path and is later reused for the install date read
        ' from "d1", so the user database connection string must be built before that reuse.
        Dim wkDate1 As String
        Dim wkDate1A As DateTime
        Dim wkDate2 As String
        ' Decides the disk check: 3 skips the dialog, 2 shows it with Cancel disabled, and lower
        ' values show it with Cancel enabled.
        Dim wkType As Integer
        ' wkDrive and wkSerial hold the two numeric groups parsed out of the serial string.
        Dim wkDrive As Integer
        Dim wkSerial As Integer

        Dim i As Integer
        Dim j As Integer
        Dim nDate1Length As Integer

        ' Together these flags paint through an off-screen buffer, skip the separate background
        ' erase, and repaint the whole client area on resize, which reduces flicker.
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)

        ' The named mutex is kept in a field so it stays held for the life of the process; WaitOne
        ' with a zero timeout returns False at once when another instance already owns it.
        _mutex = New Mutex(False, "eKuzushijiDictionary")
        If _mutex.WaitOne(0, False) = False Then
            '  多重起動時の処理  
            Environment.Exit(1)
        End If

        ' Prepares the shared error box in advance with the "too many kuzushiji images" warning;
        ' only OK is shown, and it is moved to stand alone.
        With g_ErrorMessage
            .Text = "エラー"
            .Label1.Text = _
                "くずし字画像の表示が多すぎるため、検索に問題が発生する可能性があります。" _
              + vbLf + vbLf _
              + "不要な検索結果ウインドウを閉じて、再度検索を行ってください。"

            With .mb_OK
                .Location = New System.Drawing.Point(184, 64)
            End With

            .mb_Cancel.Visible = False

        End With

        '  くずし字文字数の初期化
        g_Kuzushi_Count = 0

        '  Windows XP テーマ登録
        If IsThemeActive Then
            ' The theme state is kept globally and decides the list-box layout near the end of
            ' this method.
            g_IsThemeActive = True
        Else
            g_IsThemeActive = False
        End If

        '  Version の取得
        GetOSType()

        Me.Text = APP_TITLE

        '  用例コンテキストメニューの作成
        ContextYoureiKensakuMenu.MenuItems.Add("元に戻す", AddressOf YoureiKensakuMenuUndo)
        ' Separators count as menu items, so indexes 2 to 5 are Cut, Copy, Paste and Delete, while
        ' Undo at index 0 and Select All at index 7 start enabled.
        ContextYoureiKensakuMenu.MenuItems.Add("-")
        ContextYoureiKensakuMenu.MenuItems.Add("切り取り", AddressOf YoureiKensakuMenuCut)
        ContextYoureiKensakuMenu.MenuItems.Add("コピー", AddressOf YoureiKensakuMenuCopy)
        ContextYoureiKensakuMenu.MenuItems.Add("貼り付け", AddressOf YoureiKensakuMenuPaste)
        ContextYoureiKensakuMenu.MenuItems.Add("削除", AddressOf YoureiKensakuMenuDelete)
        ContextYoureiKensakuMenu.MenuItems.Add("-")
        ContextYoureiKensakuMenu.MenuItems.Add("全て選択", AddressOf YoureiKensakuMenuAllSelect)

        ContextYoureiKensakuMenu.MenuItems(2).Enabled = False
        ContextYoureiKensakuMenu.MenuItems(3).Enabled = False
        ContextYoureiKensakuMenu.MenuItems(4).Enabled = False
        ContextYoureiKensakuMenu.MenuItems(5).Enabled = False

        Try
            ' OpenSubKey returns Nothing when the key is missing, in which case the GetValue in
            ' the serial check throws and takes the fatal path.
            g_regLocalMachine = g_regLocalMachine.OpenSubKey( _
                   "SOFTWARE\BelderixPublishing\eKuzushiDictionary" _
             )
        Catch ex As Exception
        End Try

        '  シリアル番号のチェック
        Try
            Dim wkSerialString As String

            ' A valid serial has 12 characters: a 3-letter prefix, a 3-digit group at index 3 and
            ' a 6-digit group at index 6.
            wkSerialString = CType(g_regLocalMachine.GetValue("SerialNo"), String)
            ' In VB string comparison Nothing equals vbNullString, so a missing value and an empty
            ' value both fail here.
            If wkSerialString = vbNullString Then
                Throw New Exception("シリアル番号不正")
            End If
            If wkSerialString.Length <> 12 Then
                Throw New Exception("シリアル番号不正")
            End If

            ' Integer.Parse throws on non-digits, and that exception also lands in the Catch
            ' below.
            wkDrive = Integer.Parse(wkSerialString.Substring(3, 3))
            wkSerial = Integer.Parse(wkSerialString.Substring(6))

            ' The prefix must match "EKD" in any case, the last group must be divisible by 13, and
            ' that group modulo 997 plus 2 must equal the middle group; And evaluates all three
            ' tests.
            If wkSerialString.Substring(0, 3).ToUpper = "EKD" And _
               (wkSerial Mod 13) = 0 And _
               (wkSerial Mod 997) + 2 = wkDrive _
            Then
                '  正しいシリアル番号
            Else
                Throw New Exception("シリアル番号不正")
            End If
        Catch ex As Exception
            ' Any exception in the check, whether a registry, parse or explicit one, shows the
            ' serial error and ends the process once the dialog closes.
            Dim wkfrmMsgbox As FormMsgbox

            wkfrmMsgbox = New FormMsgbox

            With wkfrmMsgbox

                .Text = "ファイルオープンエラー"

                With .Label1
                    .Text = _
                        "シリアル番号が不正です。再インストールしてください。"

                End With

                With .mb_OK
                    .Location = New System.Drawing.Point(184, 64)
                End With

                .mb_Cancel.Visible = False
                .ShowDialog()

            End With

            Environment.Exit(1)

        End Try

        '  スプラッシュ表示を取得する
        Try
            ' SplashTime is a Sleep duration in milliseconds; a missing value converts to 0 and a
            ' bad value is caught as 0, and either skips the splash.
            g_nShowSplashTime = CType(g_regLocalMachine.GetValue("SplashTime"), Integer)
        Catch ex As Exception
            g_nShowSplashTime = 0
        End Try

        '  スプラッシュウインドウの表示
        If g_nShowSplashTime > 0 Then
            Dim wkSplashScreen As SplashScreen

            wkSplashScreen = New SplashScreen()

            wkSplashScreen.Show()
            ' Refresh paints the splash now, because the message loop does not run while Sleep
            ' blocks the UI thread.
            wkSplashScreen.Refresh()
            Sleep(g_nShowSplashTime)
            wkSplashScreen.Close()

            wkSplashScreen.Dispose()

            ' Brings the main form back to the front after the splash is gone.
            Me.Activate()
        End If

        '  登録パスワードウインドウの表示
        m_formRegBox = New FormRegBox(Me)

        '  登録ファイルを作成する
        wkDate1 = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + _
                  "\BelderixPublishing\eKuzushiDictionary\UserDicData.mdb"

        ' MakeUserDic is given the roaming application-data path, and the same path is opened as
        ' the user dictionary connection below.
        MakeUserDic(wkDate1)

        '  既存の登録データベースの位置を求める
        Try
            ' The trailing separator lets later code append image file names directly to
            ' g_strKuzushiBmpFile.
            g_strKuzushiBmpFile = CType(g_regLocalMachine.GetValue("Data"), String) + "\"

        Catch ex As Exception
            Dim wkfrmMsgbox As FormMsgbox

            wkfrmMsgbox = New FormMsgbox

            With wkfrmMsgbox

                .Text = "ファイルオープンエラー"

                With .Label1
                    .Text = _
                        "くずし字画像ファイルを開くことができません。" + vbCrLf + _
                        "続行できません。"

                End With

                With .mb_OK
                    .Location = New System.Drawing.Point(184, 64)
                End With

                .mb_Cancel.Visible = False
                .ShowDialog()

            End With

            Environment.Exit(1)

        End Try

        '  データソースの位置を求める
        Dim provider As String
        ' The shared prefix ends with "Data Source=", so each connection only appends a file path.
        provider = _
                 "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=<db-password>;Data Source="

        Try
            ' g_strInstallFolder is used both for the dictionary files here and for the image
            ' folders below.
            g_strInstallFolder = CType(g_regLocalMachine.GetValue("InstallFolder"), String)

            ' The four dictionary files are opened in a fixed order; the first failure skips the
            ' remaining opens and ends the process.
            g_oleCnSourceDict = New OleDb.OleDbConnection()
            g_oleCnSourceDict.ConnectionString = _
                    provider + g_strInstallFolder + _
                    "\SourceDict.dat"
            g_oleCnSourceDict.Open()

            g_oleCnCollocDict = New OleDb.OleDbConnection()
            g_oleCnCollocDict.ConnectionString = _
                    provider + g_strInstallFolder + _
                    "\CollocDict.dat"
            g_oleCnCollocDict.Open()

            g_oleCnRuijiDict = New OleDb.OleDbConnection()
            g_oleCnRuijiDict.ConnectionString = _
                    provider + g_strInstallFolder + _
                    "\RuijiDict.dat"
            g_oleCnRuijiDict.Open()

            g_oleCnItaiDict = New OleDb.OleDbConnection()
            g_oleCnItaiDict.ConnectionString = _
                    provider + g_strInstallFolder + _
                    "\ItaiDict.dat"
            g_oleCnItaiDict.Open()

            g_oleCnUserDict = New OleDb.OleDbConnection()
            ' At this point wkDate1 still holds the user database path passed to MakeUserDic.
            g_oleCnUserDict.ConnectionString = _
                    provider + wkDate1
            g_oleCnUserDict.Open()

        Catch ex As Exception
            Dim wkfrmMsgbox As FormMsgbox

            wkfrmMsgbox = New FormMsgbox

            With wkfrmMsgbox

                .Text = "ファイルオープンエラー"

                With .Label1
                    .Text = _
                        "ファイルオープンエラーです。" + vbCrLf + _
                        "続行できません。"

                End With

                With .mb_OK
                    .Location = New System.Drawing.Point(184, 64)
                End With

                .mb_Cancel.Visible = False
                .ShowDialog()

            End With

            Environment.Exit(1)

        End Try


        ' With fixed owner draw, every item has the same height and is painted by the list's
        ' DrawItem handler rather than by the control.
        ListBoxMojiResult.DrawMode = DrawMode.OwnerDrawFixed
        LB_MotojiKouho.DrawMode = DrawMode.OwnerDrawFixed


        '  返り点を開く
        Try
            Dim wkFileStream As FileStream


            ' Each of the six marks (ichi, ni, ue, shita, re, ichi_re) is loaded from the 14, 18
            ' and 22 subfolders into its plain, _M and _L field respectively.
            wkFileStream = New System.IO.FileStream( _
                g_strInstallFolder + "\Yourei\14\ichi.bmp", _
                System.IO.FileMode.Open, _
                System.IO.FileAccess.Read _
            )

            m_imgIchi = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                  g_strInstallFolder + "\Yourei\18\ichi.bmp", _
                  System.IO.FileMode.Open, _
                  System.IO.FileAccess.Read _
              )

            m_imgIchi_M = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                  g_strInstallFolder + "\Yourei\22\ichi.bmp", _
                  System.IO.FileMode.Open, _
                  System.IO.FileAccess.Read _
              )

            m_imgIchi_L = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                g_strInstallFolder + "\Yourei\14\ni.bmp", _
                System.IO.FileMode.Open, _
                System.IO.FileAccess.Read _
            )

            m_imgNi = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                 g_strInstallFolder + "\Yourei\18\ni.bmp", _
                 System.IO.FileMode.Open, _
                 System.IO.FileAccess.Read _
             )

            m_imgNi_M = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()


            wkFileStream = New System.IO.FileStream( _
                     g_strInstallFolder + "\Yourei\22\ni.bmp", _
                     System.IO.FileMode.Open, _
                     System.IO.FileAccess.Read _
                  )

            m_imgNi_L = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                g_strInstallFolder + "\Yourei\14\ue.bmp", _
                System.IO.FileMode.Open, _
                System.IO.FileAccess.Read _
            )

            m_imgUe = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                 g_strInstallFolder + "\Yourei\18\ue.bmp", _
                 System.IO.FileMode.Open, _
                 System.IO.FileAccess.Read _
             )

            m_imgUe_M = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
               g_strInstallFolder + "\Yourei\22\ue.bmp", _
               System.IO.FileMode.Open, _
               System.IO.FileAccess.Read _
           )

            m_imgUe_L = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                g_strInstallFolder + "\Yourei\14\shita.bmp", _
                System.IO.FileMode.Open, _
                System.IO.FileAccess.Read _
            )

            m_imgShita = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                 g_strInstallFolder + "\Yourei\18\shita.bmp", _
                 System.IO.FileMode.Open, _
                 System.IO.FileAccess.Read _
             )

            m_imgShita_M = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                   g_strInstallFolder + "\Yourei\22\shita.bmp", _
                   System.IO.FileMode.Open, _
                   System.IO.FileAccess.Read _
               )

            m_imgShita_L = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()


            wkFileStream = New System.IO.FileStream( _
                g_strInstallFolder + "\Yourei\14\re.bmp", _
                System.IO.FileMode.Open, _
                System.IO.FileAccess.Read _
            )

            m_imgRe = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                 g_strInstallFolder + "\Yourei\18\re.bmp", _
                 System.IO.FileMode.Open, _
                 System.IO.FileAccess.Read _
             )

            m_imgRe_M = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

            wkFileStream = New System.IO.FileStream( _
                   g_strInstallFolder + "\Yourei\22\re.bmp", _
                   System.IO.FileMode.Open, _
                   System.IO.FileAccess.Read _
               )

            m_imgRe_L = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()


            wkFileStream = New System.IO.FileStream( _
                 g_strInstallFolder + "\Yourei\14\ichi_re.bmp", _
                 System.IO.FileMode.Open, _
                 System.IO.FileAccess.Read _
             )

            m_imgIchire = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()


            wkFileStream = New System.IO.FileStream( _
                     g_strInstallFolder + "\Yourei\18\ichi_re.bmp", _
                     System.IO.FileMode.Open, _
                     System.IO.FileAccess.Read _
                 )

            m_imgIchire_M = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()


            wkFileStream = New System.IO.FileStream( _
                g_strInstallFolder + "\Yourei\22\ichi_re.bmp", _
                System.IO.FileMode.Open, _
                System.IO.FileAccess.Read _
            )

            m_imgIchire_L = System.Drawing.Image.FromStream(wkFileStream)
            wkFileStream.Close()

        Catch ex As Exception
            Dim wkfrmMsgbox As FormMsgbox

            ' Unlike the other failures, this one does not exit; images loaded before the failing
            ' file stay assigned, and m_bNoImage records that the set is incomplete.
            m_bNoImage = True

            wkfrmMsgbox = New FormMsgbox
            With wkfrmMsgbox

                .Text = "ファイルオープンエラー"

                With .Label1
                    .Text = _
                        "用例用返り点画像読み込み異常。"

                End With

                With .mb_OK
                    .Location = New System.Drawing.Point(184, 64)
                End With
                .mb_Cancel.Visible = False

                .ShowDialog()

            End With

        End Try


        '  浮動小数点を整える
        fixFPU.FixFPU()

        '  操作画面の初期化

        m_Font = New System.Drawing.Font("MS UI Gothic", Moji_Size_S)

        ' The result view panels are shown and the block-script list is hidden for the initial
        ' screen.
        BackPanel.Show()
        KuzushijiViewResult.Show()

        ListBoxKaisho.Hide()

        '  メニューバーの[ウインドウ]メニューにユーザコマンドの追加
        '  メニューコマンドを追加  Dropdownフォームがある場合
        MenuItemWindow.MenuItems.Add("-")
        ' Appends a separator and a "close all windows" command to the Window menu, handled by
        ' WindowMenuAllClose.
        MenuItemWindow.MenuItems.Add("ウインドウを全て閉じる", AddressOf WindowMenuAllClose)

        ' Calls the history-clear handler directly with Nothing arguments, so the history list is
        ' empty before the saved entries are added back below.
        MenuHistorySearchClearClick(Nothing, Nothing)

        Dim sizeSavedWindow As Size

        Try
            ' CreateSubKey opens or creates the per-user key and replaces g_regCurrentUser, so
            ' every later per-user read, and the a1/a2 writes, use this subkey.
            g_regCurrentUser = g_regCurrentUser.CreateSubKey("Software\BelderixPublishing\eKuzushiDictionary")

            Dim NoSave As Integer

            ' A missing Env_NoSave converts to 0, which means saved geometry is used; any nonzero
            ' value falls back to the minimum window size.
            NoSave = CType(g_regCurrentUser.GetValue("Env_NoSave"), Integer)
            If NoSave = 0 Then
                sizeSavedWindow.Height = CType(g_regCurrentUser.GetValue("MH"), Integer)
                sizeSavedWindow.Width = CType(g_regCurrentUser.GetValue("MW"), Integer)
                ' If either saved dimension is zero, for example when nothing was ever saved, the
                ' default main window size is used.
                If sizeSavedWindow.Height = 0 Or sizeSavedWindow.Width = 0 Then
                    sizeSavedWindow = m_sizeDefaultMainWindow
                End If

                g_nowListBoxLoc.X = CType(g_regCurrentUser.GetValue("LB_X"), Integer)
                g_nowListBoxLoc.Y = CType(g_regCurrentUser.GetValue("LB_Y"), Integer)
                ' Only the (0, 0) position is replaced, so a saved position such as (0, 250) is
                ' kept.
                If g_nowListBoxLoc.X = 0 And g_nowListBoxLoc.Y = 0 Then
                    g_nowListBoxLoc = New Point(100, 100)
                End If

                g_nowListBoxSize.Width = CType(g_regCurrentUser.GetValue("LB_W"), Integer)
                g_nowListBoxSize.Height = CType(g_regCurrentUser.GetValue("LB_H"), Integer)
                ' Likewise, only a size of 0 by 0 falls back to 700 by 380.
                If g_nowListBoxSize.Width = 0 And g_nowListBoxSize.Height = 0 Then
                    g_nowListBoxSize = New Size(700, 380)
                End If

            Else
                sizeSavedWindow.Height = WindowSize_Min_H
                sizeSavedWindow.Width = WindowSize_Min_W
            End If

            ' m_W and m_H take the raw saved values even when NoSave is set or the values are
            ' zero.
            m_W = CType(g_regCurrentUser.GetValue("MW"), Integer)
            m_H = CType(g_regCurrentUser.GetValue("MH"), Integer)

            Size = sizeSavedWindow

            AxHistoricalCrX1.Hide()

            Dim iHistory As Integer

            ' Reads History19 down to History0, so History0 is added last; a missing value
            ' converts to Nothing, which VB treats as equal to "", so it is skipped.
            For iHistory = 19 To 0 Step -1
                Dim wkHistory As String

                wkHistory = CType(g_regCurrentUser.GetValue("History" + iHistory.ToString), String)
                If wkHistory <> "" Then
                    AddHistorySearch(wkHistory)
                End If
            Next

        Catch ex As Exception

        End Try

        ' The candidate count of 20 is set in the combo text, the control and m_GyouShoCount
        ' together, so all three agree.
        ComboGyousouResult.Text = "20"
        AxHistoricalCrX1.CandidateLength = 20
        m_GyouShoCount = 20

        '  異体字リスト用データの初期化
        For i = 0 To 30 Step 1
            ' Clears indexes 0 to 30 by 0 to 100 inclusive, that is 31 × 101 entries, so
            ' g_ViewOrder must be at least that large.
            For j = 0 To 100
                g_ViewOrder(i, j) = False
            Next
        Next i

        MenuItemMainRegist.Enabled = False
        MenuItemMainDelete.Enabled = False


        '  問題発生対応
        m_nowItaijiRuijiWindow.Height = CType(g_regCurrentUser.GetValue("KH"), Integer)
        ' Missing or implausibly small sizes (32 or less, including 0) are replaced with the
        ' default variant-window dimensions.
        m_nowItaijiRuijiWindow.Width = CType(g_regCurrentUser.GetValue("KW"), Integer)
        If m_nowItaijiRuijiWindow.Height <= 32 Then
            m_nowItaijiRuijiWindow.Height = ItaijiRuijiWindow_H
        End If
        If m_nowItaijiRuijiWindow.Width <= 32 Then
            m_nowItaijiRuijiWindow.Width = ItaijiRuijiWindow_W
        End If


        ' The saved location is applied even when Env_NoSave is set; missing values put the window
        ' at (0, 0).
        Me.Location = New Point( _
            CType(g_regCurrentUser.GetValue("Env_LocX"), Integer), _
            CType(g_regCurrentUser.GetValue("Env_LocY"), Integer) _
        )

        '  辞典タイトルの表示
        ListViewTitle.Columns(0).Width = 3000

        '  登録済みのインストール情報を求める

        wkDate1 = CType(g_regLocalMachine.GetValue("d1"), String)


        '  使用可能かのチェック

        '  使用可否のチェックを行う

        wkType = CType(g_regCurrentUser.GetValue("da"), Integer)

        ' At this point wkDate1 holds the install date from "d1" in the machine key and wkType the
        ' "da" value from the user key; an empty or missing date stops startup.
        If wkDate1 = "" Then
            Dim wkfrmMsgbox As FormMsgbox

            wkfrmMsgbox = New FormMsgbox
            With wkfrmMsgbox
                .Text = "インストールエラー"

                With .Label1
                    .Text = _
                        "正しくインストールされていません。"

                End With
                With .mb_OK
                    .Location = New System.Drawing.Point(184, 64)
                End With
                .mb_Cancel.Visible = False
                .ShowDialog()
            End With

            ' The close mode is set before Close, and Return then ends Load so nothing else
            ' initialises.
            m_CloseMode = CloseMode_NoQuery
            Me.Close()

            Return

        End If

        ' OS type 4, or themes off, moves the result list and sizes it from the tab page; for a
        ' tab page 400 high the list becomes 266. Types above 4 with themes on keep the designer
        ' layout.
        If g_OS_Type = 4 Or Not g_IsThemeActive Then
            '  win Vistaの場合
            ListBoxMojiResult.Location = New System.Drawing.Point(8, 118)
            ListBoxMojiResult.Height = TabPageMoji.Size.Height - 134
            ListBoxMojiResult.Width = TabPageMoji.Size.Width - 18
            BorderPanel.Width = TabPageMoji.Size.Width - 18
        ElseIf g_OS_Type < 4 Then
            Dim wkfrmMsgbox As FormMsgbox

            wkfrmMsgbox = New FormMsgbox
            With wkfrmMsgbox

                .Text = "インストールエラー"

                With .Label1
                    .Text = _
                        "サポート対象外のＯＳです。"

                End With
                With .mb_OK
                    .Location = New System.Drawing.Point(184, 64)
                End With
                .mb_Cancel.Visible = False
                .ShowDialog()

            End With

            m_CloseMode = CloseMode_NoQuery
            Me.Close()

            Return
        End If


        wkDate1A = Now
        ' The length of d1 decides how a month-day-year string is rearranged into year/month/day,
        ' with the year always the last four characters: "MM-DD-YYYY" (10) gives "YYYY/MM/DD",
        ' "M-D-YYYY" (8) gives "YYYY/M/D", a 9-character "M-DD-YYYY" with "-" second gives
        ' "YYYY/M/DD", and anything else is read as "MM-D-YYYY".
        nDate1Length = Len(wkDate1)

        ' Missing a1 or a2 values convert to 0.
        m_a1 = CType(g_regCurrentUser.GetValue("a1"), Integer)
        m_a2 = CType(g_regCurrentUser.GetValue("a2"), Integer)

        If nDate1Length = 10 Then
            wkDate1 = _
                Strings.Right(wkDate1, 4) + "/" + Strings.Left(wkDate1, 2) + "/" + Mid(wkDate1, 4, 2)
        ElseIf nDate1Length = 8 Then
            wkDate1 = _
                Strings.Right(wkDate1, 4) + "/" + Strings.Left(wkDate1, 1) + "/" + Mid(wkDate1, 3, 1)
        ElseIf Mid(wkDate1, 2, 1) = "-" Then
            wkDate1 = _
                Strings.Right(wkDate1, 4) + "/" + Strings.Left(wkDate1, 1) + "/" + Mid(wkDate1, 3, 2)
        Else
            wkDate1 = _
                Strings.Right(wkDate1, 4) + "/" + Strings.Left(wkDate1, 2) + "/" + Mid(wkDate1, 4, 1)
        End If

        ' Today's date is built in the same year/month/day form so that both strings parse the
        ' same way.
        wkDate2 = _
            wkDate1A.Year.ToString + "/" + _
            wkDate1A.Month.ToString + "/" + _
            wkDate1A.Day.ToString

        ' m_dsa is the number of whole days from the install date to today.
        m_dsa = DateDiff(DateInterval.Day, DateTime.Parse(wkDate1), _
                                           DateTime.Parse(wkDate2))

        ' With a2 at 0, more than 179 days gives 2, 174 to 179 gives 1, and less gives 3; if a2 is
        ' nonzero, wkType keeps the "da" value.
        If m_a2 = 0 Then
            If m_dsa > 179 Then
                wkType = 2
            ElseIf m_dsa > 173 Then
                wkType = 1
            Else
                wkType = 3
            End If
        End If

        ' When a1 is also 0, the 30-day limits override the result above; m_dsa = 176 first yields
        ' 1 and then becomes 2 here.
        If m_a2 = 0 And m_a1 = 0 Then
            If m_dsa > 29 Then
                wkType = 2
            ElseIf m_dsa > 23 Then
                wkType = 1
            Else
                wkType = 3
            End If
        End If

        ' a1 = 1 marks the 30-day authorisation, and with a2 = 1 as well the check is always
        ' skipped.
        If m_a1 = 1 Then '"30days"
            g_30dayAuth = True
            If m_a2 = 1 Then
                wkType = 3
            End If
        End If

        Dim wkFormDiskCheckDialog As FormDiskCheckDialog

        wkFormDiskCheckDialog = New FormDiskCheckDialog

        ' Type 2 makes presenting the disc mandatory by disabling Cancel.
        If wkType = 2 Then
            wkFormDiskCheckDialog.DC_CANCEL.Enabled = False
        Else
            wkFormDiskCheckDialog.DC_CANCEL.Enabled = True
        End If

        ' Types 1 and 2, and any lower value read from "da", show the disk-check dialog.
        If (wkType < 3) Then
            wkFormDiskCheckDialog.Label1.Text = _
                       "インストールデータの認証のためオリジナルディスクのセットが必要です。"

            wkFormDiskCheckDialog.Label2.Text = APP_TITLE _
                + "をご利用のＣＤドライブにセットし、"

            wkFormDiskCheckDialog.Label3.Text = _
                "ＯＫボタンをクリックしてください。"

            wkFormDiskCheckDialog.ShowDialog()

            ' The dialog reports through g_result: -1 reshows it with the wrong-disc message, any
            ' other negative value with the disc-not-found message, and the loop ends only on a
            ' non-negative result.
            If g_result < 0 Then
                While g_result < 0
                    If g_result = -1 Then
                        '  CD 挿入エラー
                        wkFormDiskCheckDialog.Text = "認証エラー"

                        wkFormDiskCheckDialog.Label1.Text = _
                            "挿入されたＣＤ－ＲＯＭはオリジナルディスクではありません。"

                        wkFormDiskCheckDialog.Label2.Text = _
                            APP_TITLE + "を挿入してＯＫボタンをクリックして"

                        wkFormDiskCheckDialog.Label3.Text = _
                            "ください。"

                        wkFormDiskCheckDialog.ShowDialog()

                    Else
                        '  CD 未挿入エラー
                        wkFormDiskCheckDialog.Text = "認証エラー"

                        wkFormDiskCheckDialog.Label1.Text = _
                            APP_TITLE + "CD-ROMがみつかりません。"

                        wkFormDiskCheckDialog.Label2.Text = _
                            APP_TITLE + "を挿入してOKボタンをクリック"

                        wkFormDiskCheckDialog.Label3.Text = _
                            "してください。"

                        wkFormDiskCheckDialog.ShowDialog()
                    End If
                End While

            End If

            ' Result 1 persists a1 and result 2 persists a2, so later starts use the matching
            ' thresholds; result 3 accepts the disc without storing anything; any other value
            ' closes the form, but execution continues to the check below.
            If g_result = 1 Then
                g_regCurrentUser.SetValue("a1", 1)
                m_a1 = 1
            ElseIf g_result = 2 Then
                g_regCurrentUser.SetValue("a2", 1)
                m_a2 = 1
            ElseIf g_result = 3 Then
                '  CD-ROMではOK
            Else
                m_CloseMode = CloseMode_NoQuery
                Me.Close()
            End If

        End If

        ' Skips the countdown when the form is already closing.
        If m_CloseMode <> CloseMode_NoQuery Then

            'ver.2.5
            g_cd = CType(g_regCurrentUser.GetValue("cd"), Integer)
            ' A per-user "cd" value of 1 shows the countdown dialog as the last startup step.
            If g_cd = 1 Then
                ShowCountDownDialog()
            End If

        End If

    End Sub

End Class
