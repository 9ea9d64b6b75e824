' 機能ごとに一つずつのテスト。プログラムのハンドラを、プログラムがつなぐとおりに呼ぶ。
Imports System.Data.OleDb
Imports KuzushijiComponent
Imports Microsoft.Win32

Public Class FeatureTests
    Inherits TestBase

    ' 起動: 正しいシリアル番号は無いので、メッセージを出してコード 1 で終わる
    <Test>
    Public Sub StartEndsAtSerialCheck()
        ' The program runs as its own mono process so its exit code and console output can be
        ' checked. The doubled quotes wrap the assembly path so that a path with spaces stays one
        ' argument.
        Dim info As New ProcessStartInfo("mono", """" & GetType(StartHost).Assembly.Location & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.StandardOutputEncoding = Text.Encoding.UTF8
        Dim p As Process = Process.Start(info)
        ' After 60000 ms (one minute) the process is killed, so the test cannot hang.
        If Not p.WaitForExit(60000) Then p.Kill()
        Dim strOut As String = p.StandardOutput.ReadToEnd()
        Assert.That(strOut, Does.Contain("ファイルオープンエラー:シリアル番号が不正です。再インストールしてください。"))
        Assert.That(p.ExitCode, [Is].EqualTo(1))
    End Sub

    ' 用例検索: 先頭がその字の読みが先、あとは字が初めて現れる位置の順に一度ずつ。空にすると一覧も空
    <Test>
    Public Sub YoureiSearchAsYouType()
        Ctl(Main, "TextBoxMojiSearch").Text = "か"
        Assert.That(Items(Ctl(Main, "ListBoxMojiResult")), [Is].EqualTo({"彼", "上<一レ>下", "片仮名", "加<レ>之", "如何", "書<二>歌<一>"}))
        Ctl(Main, "TextBoxMojiSearch").Text = ""
        Assert.That(Items(Ctl(Main, "ListBoxMojiResult")), [Is].Empty)
    End Sub

    ' くずし字・異体字検索: 検索ボタンで結果ウインドウ、未知の字はメッセージ
    <Test>
    Public Sub KuzushijiAndVariantSearch()
        ' Registering 0010600002 before the search is what the later CheckMark assertion expects:
        ' that entry is checked and the unregistered 0010500001 is not.
        Call New OleDbCommand("INSERT INTO UserDict VALUES('0010600002','2026/12/01','','')", g_oleCnUserDict).ExecuteNonQuery()
        Ctl(Main, "TextBoxMojiSearch").Text = "か"
        Run(Main, "ButtonMojiSearch_Click", Nothing, EventArgs.Empty)

        Dim w As Form = ResultWindows(0)
        Dim view As KuzushijiView = Ctl(w, "KuzushijiViewRuiji")
        Assert.That(w.Text, [Is].EqualTo("か - くずし字検索結果"))
        Assert.That(Codes(view), [Is].EqualTo({"0010500001", "0010600002", "0020400001"}))
        Assert.That(view.KuzushijiList(0).DictionaryText, [Is].EqualTo("用例辞典"))
        Assert.That(view.KuzushijiList(2).Motoji1Text & view.KuzushijiList(2).Motoji2Text, [Is].EqualTo("可か"))
        Assert.That(view.KuzushijiList(0).KuzushijiToolTip, [Is].EqualTo("か"))
        Assert.That(view.KuzushijiList(0).KuzushijiImage.Width, [Is].EqualTo(64))
        Assert.That({view.KuzushijiList(0).CheckMark, view.KuzushijiList(1).CheckMark}, [Is].EqualTo({False, True}))
        Assert.That(Ctl(w, "LabelSearchResult").Text, [Is].EqualTo("検索結果は 3 件です"))
        Assert.That(Items(Ctl(w, "ListBoxItaiji")), [Is].EqualTo({"加", "可", "閑", "<IMG 0000000001>"}))
        ' Row 3 is the fourth item, <IMG 0000000001>. The handwriting test pairs DrawRow and
        ' AssertGaijiClosed the same way on row 17 of LB_MotojiKouho, which is also its <IMG
        ' 0000000001> item.
        DrawRow(w, "ListBoxItaiji_DrawItem", Ctl(w, "ListBoxItaiji"), 3)
        AssertGaijiClosed()
        Assert.That(MenuTexts(Member(Main, "MenuItemRireki"))(0), [Is].EqualTo("くずし字:か"))

        Ctl(Main, "TextBoxMojiSearch").Text = "龍"
        ' Chr(13) is the Enter key, so the key-press handler starts the same search as the button.
        Run(Main, "TextBoxMojiSearch_KeyPress", Nothing, New KeyPressEventArgs(Chr(13)))
        Assert.That(Dialogs.Seen, [Is].EqualTo({"検索エラー:該当するくずし字がありません。"}))
        ' Still one window: the unknown character only produces the error dialog.
        Assert.That(ResultWindows.Count, [Is].EqualTo(1))

        ' 主ウインドウが X 0 以下にあれば、覚えた主ウインドウの位置から右下へずらして開く
        Main.Location = New Point(-20, 120)
        Main.ShowItaijiForm("あ")
        Dim pad As Control = Member(Main, "AxHistoricalCrX1")
        ' The expected X is −20 plus the pad's right edge (Left + Width) plus 32 + 48 = 80. The
        ' expected Y is 120 + 32 = 152.
        Assert.That(CType(ResultWindows(1), Form).Location, [Is].EqualTo(New Point(-20 + pad.Left + pad.Width + 32 + 48, 120 + 32)))
    End Sub

    ' 用例一覧から: ダブルクリックで読みの一字ごとにウインドウ、右クリックで一字ずつとすべて表示
    <Test>
    Public Sub YoureiOpensEachCharacterOfReading()
        Ctl(Main, "TextBoxMojiSearch").Text = "か"
        Dim list As ListBox = Ctl(Main, "ListBoxMojiResult")
        list.SelectedIndex = 0
        Run(Main, "ListBoxMojiResult_DoubleClick", Nothing, EventArgs.Empty)
        ' The first item, 彼, yields two windows, か and れ, one per character of its reading and in
        ' reading order.
        Assert.That(Titles(), [Is].EqualTo({"か - くずし字検索結果", "れ - くずし字検索結果"}))

        ' FormMain は表示しないので、メニューを出せるよう一覧だけを別のウインドウに載せて右クリックする
        Dim host As New Form()
        host.Controls.Add(list)
        host.Show()
        Application.DoEvents()
        ' ContextMenu.Show does not return while its menu is open, so the right-click handler is
        ' run inside WithPopupDismissed.
        WithPopupDismissed(Sub() Run(Main, "ListBoxMojiResult_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))
        Dim menu As ContextMenu = Member(Main, "ContextMenuYourei")
        Assert.That(MenuTexts(menu), [Is].EqualTo({"か", "れ", "-", "すべて表示"}))
        ' Index 2 is the separator. Clicking れ makes the third window; すべて表示 then opens one window
        ' per character, か and れ, so the count goes from 3 to 5.
        menu.MenuItems(1).PerformClick()
        Assert.That(Titles()(2), [Is].EqualTo("れ - くずし字検索結果"))
        menu.MenuItems(3).PerformClick()
        Assert.That(ResultWindows.Count, [Is].EqualTo(5))
    End Sub

    ' 類似文字検索: 画像のダブルクリック、並び順の切り替え、入れ子の検索と戻す
    <Test>
    Public Sub SimilarCharacterSearch()
        Main.ShowItaijiForm("か")
        Dim w As Form = ResultWindows(0)
        Dim view As KuzushijiView = Ctl(w, "KuzushijiViewRuiji")
        ' OnDoubleClick is protected, so it is invoked by name on the PictureBox inside the first
        ' entry. The same window switches to a similar-character search instead of a new window
        ' opening.
        Run(Member(view.KuzushijiList(0), "PictureBoxKuzushiji"), "OnDoubleClick", EventArgs.Empty)
        Assert.That(w.Text, [Is].EqualTo("用例辞典 - 類似文字検索結果"))
        Assert.That(Codes(view), [Is].EqualTo({"0050100001", "0030300001", "0020400001", "0010500001"}))

        CType(Ctl(w, "RadioButtonJisho"), RadioButton).Checked = True
        ' Checking RadioButtonJisho reorders the same four codes into registered order, ascending
        ' here, without changing the count.
        Assert.That(Codes(view), [Is].EqualTo({"0010500001", "0020400001", "0030300001", "0050100001"}))
        Assert.That(g_Kuzushi_Count, [Is].EqualTo(4))

        Run(Member(view.KuzushijiList(3), "PictureBoxKuzushiji"), "OnDoubleClick", EventArgs.Empty)
        Assert.That(w.Text, [Is].EqualTo("字典 - 類似文字検索結果"))
        ' Searching from the fourth entry replaces the list in the same window, which now holds
        ' two codes.
        Assert.That(Codes(view), [Is].EqualTo({"0050100001", "0060300001"}))

        ' ButtonBack restores the previous search with the order chosen before it. It stays in the
        ' one window, and g_Kuzushi_Count is 4 again.
        Run(w, "ButtonBack_Click", Nothing, EventArgs.Empty)
        Assert.That(w.Text, [Is].EqualTo("用例辞典 - 類似文字検索結果"))
        Assert.That(Codes(view), [Is].EqualTo({"0010500001", "0020400001", "0030300001", "0050100001"}))
        Assert.That(ResultWindows.Count, [Is].EqualTo(1))
        Assert.That(g_Kuzushi_Count, [Is].EqualTo(4))
    End Sub

    ' 手書き検索: 認識で結果ともと字体候補、モードボタンで漢字一覧、検索数で候補の数
    <Test>
    Public Sub HandwritingSearch()
        ' Points the handwriting pad at the sample candidates file.
        Environment.SetEnvironmentVariable("HISTORICALCRX_CANDIDATES", Path.Combine(SampleInstall.DataFolder, "candidates.txt"))
        Dim pad As Control = Member(Main, "AxHistoricalCrX1")
        Dim view As KuzushijiView = Member(Main, "KuzushijiViewResult")
        ' OnMouseUp adds no point, so the stroke holds only the down point (20, 20). The release
        ' still stores the stroke and calls Recognize, which takes up to CandidateLength codes
        ' from the [kuzushiji] section.
        Run(pad, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 20, 20, 0))
        Run(pad, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 60, 90, 0))
        Assert.That(Codes(view).Length, [Is].EqualTo(12))
        Assert.That(view.KuzushijiList(3).DictionaryText & view.KuzushijiList(3).Motoji1Text, [Is].EqualTo("字典礼"))
        Assert.That(Items(Member(Main, "LB_MotojiKouho")), _
                    [Is].EqualTo({"加", "か", "可", "礼", "れ", "連", "安", "あ", "阿", "左", "さ", "佐", "太", "た", "多", "奈", "な", "<IMG 0000000001>"}))
        DrawRow(Main, "LB_MotojiKouho_DrawItem", Member(Main, "LB_MotojiKouho"), 17)
        AssertGaijiClosed()

        ' Choosing the first entry of ComboGyousouResult cuts the shown entries from 12 to 10.
        CType(Member(Main, "ComboGyousouResult"), ComboBox).SelectedIndex = 0
        Assert.That(Codes(view).Length, [Is].EqualTo(10))

        ' Controls(0) is the mode button, added before the clear button in the pad's constructor.
        ' The click switches to kanji mode and raises OnHistoricalButton with mode 2. Since a
        ' stroke exists, it also recognizes again from the [kanji] section.
        Run(pad.Controls(0), "OnClick", EventArgs.Empty)
        Dim kaisho As ListBox = Member(Main, "ListBoxKaisho")
        Assert.That(Items(kaisho), [Is].EqualTo({"加", "安", "連"}))
        ' Index 1 is 安, so the double click opens that character's window.
        kaisho.SelectedIndex = 1
        Run(Main, "ListBoxKaisho_DoubleClick", Nothing, EventArgs.Empty)
        Assert.That(Titles(), [Is].EqualTo({"安 - くずし字検索結果"}))
    End Sub

    ' リストボックス: 登録 (メニューとコンテキストメニュー)、削除、全て削除、表示
    <Test>
    Public Sub PersonalList()
        Main.ShowItaijiForm("か")
        Dim w As Form = ResultWindows(0)
        Dim view As KuzushijiView = Ctl(w, "KuzushijiViewRuiji")
        ' The click selects the second entry, 0010600002, which the context menu then registers.
        Run(Member(view.KuzushijiList(1), "PictureBoxKuzushiji"), "OnClick", EventArgs.Empty)
        CType(Member(w, "MenuItemContextRegist"), MenuItem).PerformClick()
        Assert.That(view.KuzushijiList(1).CheckMark, [Is].True)
        Assert.That(RegBox.Visible, [Is].True)
        Assert.That(RegView.RegBoxList(0).KuzushijiCtrl.KuzushijiCode, [Is].EqualTo("0010600002"))
        ' The registration date is today's in yyyy/MM/dd form, so the expectation is computed from
        ' Now.
        Assert.That(RegView.RegBoxList(0).RegDateText, [Is].EqualTo(Now.ToString("yyyy/MM/dd")))

        Run(Member(view.KuzushijiList(2), "PictureBoxKuzushiji"), "OnClick", EventArgs.Empty)
        ' The third entry is selected and the list window is shown from the main menu before
        ' registering, after which UserDict holds both codes.
        CType(Member(Main, "MenuItemMainShowListbox"), MenuItem).PerformClick()
        CType(Member(w, "MenuItemContextRegist"), MenuItem).PerformClick()
        Assert.That(UserDictCount(), [Is].EqualTo(2))

        ' Delete acts on the last selected entry, the third, after the confirmation dialog,
        ' leaving one registered entry.
        CType(Member(w, "MenuItemContextDelete"), MenuItem).PerformClick()
        Assert.That(Dialogs.Seen, [Is].EqualTo({"削除確認:選択した登録データを削除しますか？"}))
        Assert.That(view.KuzushijiList(2).CheckMark, [Is].False)
        Assert.That(RegView.Count, [Is].EqualTo(1))

        ' Delete all empties UserDict and also clears the check on the second entry.
        CType(Member(w, "MenuItemContextAllDelete"), MenuItem).PerformClick()
        Assert.That(UserDictCount(), [Is].EqualTo(0))
        Assert.That(view.KuzushijiList(1).CheckMark, [Is].False)
    End Sub

    ' 印刷: チェックした項目を、確認・印刷ダイアログの後に印刷する
    <Test>
    Public Sub PrintCheckedEntries()
        Dim pages As Integer = PrintPages({"0010500001", "0030300001"}, 1)
        Assert.That(Dialogs.Seen(0), [Is].EqualTo("印刷確認:チェックマークのついた画像が印刷されます。よろしいですか？"))
        Assert.That(pages, [Is].EqualTo(1))

        ' メモが合わせて 29 行になる項目も、28 行に詰めて空のページに収まる
        RegView.RegBoxList(0).Memo1Text = Replace(Space(19), " ", "メモ" & vbCrLf) & "メモ"
        ' Memo1 is nineteen "メモ" lines from the nineteen spaces plus a last unbroken "メモ", so 20
        ' lines. Memo2 is 8 + 1 = 9 lines, for 29 together.
        RegView.RegBoxList(0).Memo2Text = Replace(Space(8), " ", "メモ" & vbCrLf) & "メモ"
        Dim doc As Drawing.Printing.PrintDocument = Member(RegBox, "PrintDocument")
        Dim nPages As Integer = 0
        ' 終わらない印刷は 5 ページで止める
        AddHandler doc.PrintPage, Sub(s As Object, e As Drawing.Printing.PrintPageEventArgs)
                                      nPages += 1
                                      If nPages >= 5 Then e.HasMorePages = False
                                  End Sub
        Assert.That(PrintChecked(), [Is].EqualTo(1))
    End Sub

    ' 履歴: 新しい順、クリックで再検索、履歴のクリア
    <Test>
    Public Sub HistoryMenu()
        Main.ShowItaijiForm("か")
        Main.ShowItaijiForm("あ")
        Main.ShowRuijiForm("0010500001")
        Dim menu As MenuItem = Member(Main, "MenuItemRireki")
        ' Newest first: the similar-character search, titled by its dictionary name, leads.
        Assert.That(MenuTexts(menu), [Is].EqualTo({"類似文字:用例辞典", "くずし字:あ", "くずし字:か", "-", "履歴のクリア"}))

        ' Index 2 is くずし字:か. Three windows are open, so the re-search makes a fourth, and its
        ' entry moves to the top.
        menu.MenuItems(2).PerformClick()
        Assert.That(ResultWindows.Count, [Is].EqualTo(4))
        Assert.That(CType(ResultWindows(3), Form).Text, [Is].EqualTo("か - くずし字検索結果"))
        Assert.That(MenuTexts(menu)(0), [Is].EqualTo("くずし字:か"))

        ' The last item is 履歴のクリア; afterwards only the separator and that item remain.
        menu.MenuItems(menu.MenuItems.Count - 1).PerformClick()
        Assert.That(MenuTexts(menu), [Is].EqualTo({"-", "履歴のクリア"}))
    End Sub

    ' ウインドウメニュー: 開いているウインドウの一覧、クリックで前へ、全て閉じる
    <Test>
    Public Sub WindowMenu()
        Main.ShowItaijiForm("か")
        Main.ShowItaijiForm("あ")
        Dim menu As MenuItem = Member(Main, "MenuItemWindow")
        ' The list is built when the menu is clicked, with the newest window first.
        menu.PerformClick()
        Assert.That(MenuTexts(menu), [Is].EqualTo({"あ - くずし字検索結果", "か - くずし字検索結果", "-", "ウインドウを全て閉じる"}))

        CType(ResultWindows(0), Form).WindowState = FormWindowState.Minimized
        ' Index 1 is the か window, ResultWindows(0); choosing it restores the window from
        ' Minimized to Normal.
        menu.MenuItems(1).PerformClick()
        Assert.That(CType(ResultWindows(0), Form).WindowState, [Is].EqualTo(FormWindowState.Normal))

        ' Index 3 closes every result window, which also brings g_ViewFormCount back to 0.
        menu.MenuItems(3).PerformClick()
        Assert.That(ResultWindows.Count, [Is].EqualTo(0))
        Assert.That(MenuTexts(menu), [Is].EqualTo({"-", "ウインドウを全て閉じる"}))
        Assert.That(g_ViewFormCount, [Is].EqualTo(0))
    End Sub

    ' 設定: 環境設定、表示サイズ初期化、文字の大きさ
    <Test>
    Public Sub Settings()
        ' Before runs on the dialog before it is answered, here ticking CheckBoxNoSave, which is
        ' stored as Env_NoSave = 1. It is cleared afterwards so later dialogs are left untouched.
        Dialogs.Before = Sub(f As Form) CType(f.Controls.Find("CheckBoxNoSave", True)(0), CheckBox).Checked = True
        CType(Member(Main, "MenuItemEnvironment"), MenuItem).PerformClick()
        Assert.That(g_regCurrentUser.GetValue("Env_NoSave"), [Is].EqualTo(1))
        Dialogs.Before = Nothing

        Dim sizeDefault As Size = Main.Size
        Main.ShowItaijiForm("か")
        Main.Size = New Size(800, 700)
        CType(Member(Main, "MenuItemDefaultWindowSize"), MenuItem).PerformClick()
        Assert.That(Dialogs.Seen(1), [Is].EqualTo("表示サイズ初期化確認:ウインドウ表示サイズを標準サイズに戻します。よろしいですか？"))
        Assert.That(Main.Size, [Is].EqualTo(sizeDefault))
        Assert.That(Main.m_nowItaijiRuijiWindow, [Is].EqualTo(New Size(448, 384)))

        CType(Member(Main, "MenuItemFontSize_L"), MenuItem).PerformClick()
        ' The large font reaches both the main list and the already open result window's list, and
        ' each ItemHeight becomes 21.
        Assert.That(CType(Ctl(Main, "ListBoxMojiResult"), ListBox).ItemHeight, [Is].EqualTo(21))
        Assert.That(CType(Ctl(ResultWindows(0), "ListBoxItaiji"), ListBox).ItemHeight, [Is].EqualTo(21))
        Assert.That(CType(Member(Main, "MenuItemFontSize_L"), MenuItem).Checked, [Is].True)
        Assert.That(CType(Member(Main, "MenuItemFontSize_S"), MenuItem).Checked, [Is].False)
    End Sub

    ' 編集: 検索欄のコンテキストメニューと編集メニュー (元に戻す、切り取り、コピー、貼り付け、削除、全て選択、クリア)
    <Test>
    Public Sub EditSearchBox()
        Dim box As TextBox = Ctl(Main, "TextBoxMojiSearch")
        Dim menu As ContextMenu = Member(Main, "ContextYoureiKensakuMenu")
        ' 貼り付けなどは検索欄にフォーカスがあるときだけ働くので、検索欄を表示したウインドウに載せる
        Dim host As New Form()
        host.Controls.Add(box)
        host.Show()
        ' Focus followed by DoEvents lets the box actually take focus before the menus are used.
        box.Focus()
        Application.DoEvents()

        ' 何もコピーしていないクリップボードでは、どちらのメニューを開いても貼り付けは無効
        Clipboard.Clear()
        Run(Main, "ContextYoureiKensakuMenu_Popup", menu, EventArgs.Empty)
        Run(Main, "MenuItemEdit_Popup", Member(Main, "MenuItemEdit"), EventArgs.Empty)
        Assert.That(menu.MenuItems(4).Enabled, [Is].False)
        Assert.That(CType(Member(Main, "MenuItemPaste"), MenuItem).Enabled, [Is].False)

        box.Text = "かれ"
        ' From the results: item 7 selects all, item 3 copies, item 5 deletes, item 4 pastes, item
        ' 2 cuts and item 0 undoes.
        menu.MenuItems(7).PerformClick()
        menu.MenuItems(3).PerformClick()
        Assert.That(Clipboard.GetDataObject().GetData(DataFormats.UnicodeText), [Is].EqualTo("かれ"))
        menu.MenuItems(5).PerformClick()
        Assert.That(box.Text, [Is].Empty)
        Assert.That(Items(Ctl(Main, "ListBoxMojiResult")), [Is].Empty)

        menu.MenuItems(4).PerformClick()
        Assert.That(box.Text, [Is].EqualTo("かれ"))
        Assert.That(Items(Ctl(Main, "ListBoxMojiResult")).Length, [Is].EqualTo(6))
        ' The main-menu paste inserts at the caret, which is at the end after the context paste,
        ' so the text doubles to かれかれ.
        CType(Member(Main, "MenuItemPaste"), MenuItem).PerformClick()
        Assert.That(box.Text, [Is].EqualTo("かれかれ"))

        box.SelectAll()
        menu.MenuItems(2).PerformClick()
        Assert.That(box.Text, [Is].Empty)
        menu.MenuItems(0).PerformClick()
        Assert.That(box.Text, [Is].EqualTo("かれかれ"))

        box.Select(0, 2)
        ' Select(0, 2) marks the first two characters, which MenuItemClear removes, leaving かれ.
        CType(Member(Main, "MenuItemClear"), MenuItem).PerformClick()
        Assert.That(box.Text, [Is].EqualTo("かれ"))
        Run(Main, "ButtonMojiClear_Click", Nothing, EventArgs.Empty)
        Assert.That(box.Text, [Is].Empty)
    End Sub

    ' ヘルプ: 使い方 (一つだけ)、バージョン情報、ディスク認証について、著作権について
    <Test>
    Public Sub HelpMenu()
        ' Clicking 使い方 twice still leaves only one 使い方 form open.
        CType(Member(Main, "MenuItemUsage"), MenuItem).PerformClick()
        CType(Member(Main, "MenuItemUsage"), MenuItem).PerformClick()
        Dim usage As Form = Member(Main, "m_formViewUsage")
        Assert.That(usage.Text, [Is].EqualTo("使い方"))
        Assert.That(OpenForms("使い方"), [Is].EqualTo(1))
        usage.Close()
        Assert.That(g_ViewUsage, [Is].False)

        ' Setting the private m_dsa to 12 fixes the input for the disk-set dialog, whose text must
        ' then mention 18 days.
        SetField(Main, "m_dsa", 12L)
        For Each strMenu As String In New String() {"MenuItemVersion", "MenuItemDiskSet", "MenuItemCopyright"}
            CType(Member(Main, strMenu), MenuItem).PerformClick()
        Next
        Assert.That(Dialogs.Seen(0), Does.StartWith("バージョン情報:eKuzushiDictionary"))
        Assert.That(Dialogs.Seen(1), Does.StartWith("ディスク認証について:").And.Contain("次のディスクセットは、18 日後です。"))
        Assert.That(Dialogs.Seen(2), Does.StartWith("著作権について:"))
        Assert.That(g_regCurrentUser.GetValue("cd"), [Is].EqualTo(0))
    End Sub

    ' 終了: 終了確認でキャンセルなら残り、OK なら閉じてウインドウの状態と履歴を保存する
    <Test>
    Public Sub ExitSavesState()
        ' Reading Handle creates the window handle, which FormMain would not otherwise have
        ' because it is never shown.
        Dim hWnd As IntPtr = Main.Handle
        Main.ShowItaijiForm("か")
        ' The first exit confirmation is answered with False, so the form must survive.
        Dialogs.Answers.Enqueue(False)
        CType(Member(Main, "MenuItemExit"), MenuItem).PerformClick()
        Assert.That(Main.IsDisposed, [Is].False)

        CType(Member(Main, "MenuItemExit"), MenuItem).PerformClick()
        ' The second exit goes through, and its confirmation is the second recorded dialog.
        Assert.That(Dialogs.Seen(1), Does.EndWith(" を終了します。よろしいですか？"))
        Assert.That(Main.IsDisposed, [Is].True)
        ' Only か was searched, so History0 holds it and History1 is an empty string.
        Assert.That(g_regCurrentUser.GetValue("History0"), [Is].EqualTo("か"))
        Assert.That(g_regCurrentUser.GetValue("History1"), [Is].EqualTo(""))
        Assert.That(g_regCurrentUser.GetValue("MW"), [Is].EqualTo(Main.Size.Width))
        Assert.That(g_regCurrentUser.GetValue("Env_NoSave"), [Is].EqualTo(0))
    End Sub
End Class
