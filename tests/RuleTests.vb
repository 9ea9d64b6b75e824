' 機能が拠って立つ決まりごと: 検索しない文字、ウインドウ 30 個・登録 100 件の上限、並べ替え、ドロップの検査、
' 履歴の 20 件、印刷の改ページ、終了時の Env_NoSave、返り点の描画
Imports System.Data.OleDb
Imports KuzushijiComponent

Public Class RuleTests
    Inherits TestBase

    <Test>
    Public Sub YoureiSearch_SkipsWildcardsAndSpaces_AndSearchesYoriWhole()
        ' Each key is tried on its own with "か" after it. Clearing the box first means every
        ' assignment is a real change, so the search runs for each key. The assertion message
        ' names the key whose result list was not empty.
        Dim box As TextBox = Ctl(Main, "TextBoxMojiSearch")
        ' The keys are half-width and full-width spaces, a quote, the LIKE pattern characters "[",
        ' "%" and "_", and the full-width "？" and "＊". Each must produce an empty result list.
        For Each strKey As String In New String() {" ", "　", "'", "[", "%", "_", "？", "＊"}
            box.Text = ""
            box.Text = strKey & "か"
            Assert.That(Items(Ctl(Main, "ListBoxMojiResult")), [Is].Empty, strKey)
        Next
        ' "より" must give exactly one result, the entry shown with its bracketed marks. This shows
        ' that the two characters are matched together.
        box.Text = "より"
        Assert.That(Items(Ctl(Main, "ListBoxMojiResult")), [Is].EqualTo({"自<上>京<下>"}))
    End Sub

    <Test>
    Public Sub ResultWindows_AreCappedAtThirty()
        ' Twenty-nine windows are opened directly, so the double-click below opens the thirtieth.
        ' That window must be the last in the list, and any later request is refused.
        For i As Integer = 1 To 29
            Main.ShowItaijiForm("さ")
        Next
        Ctl(Main, "TextBoxMojiSearch").Text = "か"
        CType(Ctl(Main, "ListBoxMojiResult"), ListBox).SelectedIndex = 0
        Run(Main, "ListBoxMojiResult_DoubleClick", Nothing, EventArgs.Empty)
        ' Index 29 is the thirtieth window, opened from the first "か" result.
        Assert.That(Titles()(29), [Is].EqualTo("か - くずし字検索結果"))
        ' Once thirty windows are open, ShowItaijiForm returns False. The dialog log must then
        ' hold the cap warning twice, and the window count must stay at thirty.
        Assert.That(Main.ShowItaijiForm("あ"), [Is].False)
        Assert.That(ResultWindows.Count, [Is].EqualTo(30))
        Assert.That(Dialogs.Seen, [Is].EqualTo({"注意！:くずし字、異体字検索結果ウインドウの表示は30個までとなります。", _
                                                "注意！:くずし字、異体字検索結果ウインドウの表示は30個までとなります。"}))
    End Sub

    <Test>
    Public Sub PersonalList_RefusesDuplicate_AndCapsAtHundred()
        ' 98 件を登録しておく (画像は見本の一枚を写す)
        Directory.CreateDirectory(Path.Combine(SampleInstall.Folder, "Data", "999"))
        ' Each code is "999" followed by i padded to seven digits, e.g. i = 7 gives "9990000007".
        ' Each code gets a copy of a sample image under Data\999. After 98 rows, two more fit
        ' under the cap.
        For i As Integer = 1 To 98
            Dim strCode As String = "999" & i.ToString("0000000")
            File.Copy(Path.Combine(SampleInstall.Folder, "Data", "001", "0010500001.dat"), _
                      Path.Combine(SampleInstall.Folder, "Data", "999", strCode & ".dat"), True)
            Call New OleDbCommand("INSERT INTO UserDict VALUES('" & strCode & "','2026/12/01','','')", g_oleCnUserDict).ExecuteNonQuery()
        Next
        ' The 99th registration succeeds. The same code again is refused as a duplicate and adds
        ' nothing. The 100th succeeds, and the 101st is refused by the cap. The two refusals
        ' appear in the log in that order.
        Assert.That(Main.AddListBox("0010500001"), [Is].True)
        Assert.That(Main.AddListBox("0010500001"), [Is].False)
        Assert.That(Main.AddListBox("0020400001"), [Is].True)
        Assert.That(Main.AddListBox("0030300001"), [Is].False)
        Assert.That(Dialogs.Seen, [Is].EqualTo({"登録エラー:既に登録済みです。", "登録エラー:登録件数は100件までです。"}))
        Assert.That(UserDictCount(), [Is].EqualTo(100))
    End Sub

    <Test>
    Public Sub PersonalList_SortsByEachColumnBothWays()
        ' The three rows are ordered differently by each column: by date A, C, B; by first memo C,
        ' A, B; by second memo B, C, A.
        For Each strRow As String In New String() {"'0010500001','2026/12/01','b','c'", "'0030300001','2026/12/03','c','a'", "'0050100001','2026/12/02','a','b'"}
            Call New OleDbCommand("INSERT INTO UserDict VALUES(" & strRow & ")", g_oleCnUserDict).ExecuteNonQuery()
        Next
        Main.ShowListBox()
        Const A As String = "0010500001", B As String = "0030300001", C As String = "0050100001"
        ' The list first shows the rows in ascending date order.
        Assert.That(RegCodes(), [Is].EqualTo({A, C, B}))
        ' expected(i) is the order after clicking buttons(i). The first date click reverses the
        ' ascending list to B, C, A. Code gives A, B, C and then C, B, A. Memo1 gives C, A, B and
        ' then B, A, C. Memo2 gives B, C, A and then A, C, B. The last date click gives B, C, A
        ' again.
        Dim expected()() As String = {New String() {B, C, A}, New String() {A, B, C}, New String() {C, B, A}, _
                                      New String() {C, A, B}, New String() {B, A, C}, New String() {B, C, A}, _
                                      New String() {A, C, B}, New String() {B, C, A}}
        Dim buttons() As String = {"ButtonRegDate", "ButtonKuzushiji", "ButtonKuzushiji", "ButtonMemo1", "ButtonMemo1", _
                                   "ButtonMemo2", "ButtonMemo2", "ButtonRegDate"}
        For i As Integer = 0 To buttons.Length - 1
            Run(RegBox, buttons(i) & "_Click", Nothing, EventArgs.Empty)
            Assert.That(RegCodes(), [Is].EqualTo(expected(i)), buttons(i))
        Next
        ' After the final click, the date header carries the mark that matches the descending
        ' order.
        Assert.That(Ctl(RegBox, "ButtonRegDate").Text, [Is].EqualTo("設定日▼"))
    End Sub

    <Test>
    Public Sub PersonalList_DropTakesOnlyTenDigitCodes()
        Main.ShowListBox()
        ' "12345" is too short and "001050000A" contains a letter, so each is refused with the
        ' same message. Only the ten-digit code reaches the list.
        For Each strDrop As String In New String() {"12345", "001050000A", "0010500001"}
            ' The view's OnDragDrop is called with a text DataObject, so no real mouse drag is
            ' needed.
            Run(RegView, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.Text, strDrop), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        Assert.That(Dialogs.Seen, [Is].EqualTo({"ドラッグアンドドロップエラー:くずし字データではありません", "ドラッグアンドドロップエラー:くずし字データではありません"}))
        Assert.That(RegCodes(), [Is].EqualTo({"0010500001"}))
    End Sub

    <Test>
    Public Sub PersonalListWindow_SelectsDeletesSavesMemoAndShowsSimilar()
        For Each strRow As String In New String() {"'0010500001','2026/12/01','',''", "'0050100001','2026/12/02','',''"}
            Call New OleDbCommand("INSERT INTO UserDict VALUES(" & strRow & ")", g_oleCnUserDict).ExecuteNonQuery()
        Next
        Main.ShowListBox()
        ' Nothing is checked or selected yet. Delete and View each warn instead of acting, and
        ' deleting an unregistered code reports an error.
        Run(RegBox, "ButtonDelete_Click", Nothing, EventArgs.Empty)
        Run(RegBox, "ButtonView_Click", Nothing, EventArgs.Empty)
        Main.DeleteListBox("0030300001")
        Assert.That(Dialogs.Seen, [Is].EqualTo({"削除確認:チェックマークが一つも選択されていません。", "表示確認:選択されていません。", _
                                                "削除エラー:未登録のため削除できません。"}))

        Run(RegBox, "ButtonAllSelect_Click", Nothing, EventArgs.Empty)
        Assert.That(RegView.RegBoxList(0).SelectCheckBox And RegView.RegBoxList(1).SelectCheckBox, [Is].True)
        Run(RegBox, "ButtonAllClear_Click", Nothing, EventArgs.Empty)
        RegView.RegBoxList(1).SelectCheckBox = True
        ' The first delete confirmation is cancelled, so both rows remain. The second is answered
        ' OK by default and removes the checked second row.
        Dialogs.Answers.Enqueue(False)
        Run(RegBox, "ButtonDelete_Click", Nothing, EventArgs.Empty)
        Assert.That(UserDictCount(), [Is].EqualTo(2))
        Run(RegBox, "ButtonDelete_Click", Nothing, EventArgs.Empty)
        Assert.That(RegCodes(), [Is].EqualTo({"0010500001"}))

        RegView.RegBoxList(0).Memo1Text = "メモ一"
        ' Leaving the memo box is what writes the memo. The only remaining row must then hold it.
        Run(Member(RegView.RegBoxList(0), "TextBoxMemo1"), "OnLeave", EventArgs.Empty)
        Assert.That(New OleDbCommand("SELECT Memo1 FROM UserDict", g_oleCnUserDict).ExecuteScalar(), [Is].EqualTo("メモ一"))

        ' Clicking the character selects its row. View then opens one similar-character result
        ' window instead of warning.
        Run(RegView.RegBoxList(0).KuzushijiCtrl, "OnClick", EventArgs.Empty)
        Run(RegBox, "ButtonView_Click", Nothing, EventArgs.Empty)
        Assert.That(Titles(), [Is].EqualTo({"用例辞典 - 類似文字検索結果"}))
    End Sub

    <Test>
    Public Sub History_KeepsTwentyNewestFirst_AndMovesARepeatToTheFront()
        ' After 22 entries, "字5" is repeated and moves to the front. "字22" down to "字6" fill
        ' positions 1–17, then "字4" and "字3" take 18 and 19. That leaves "字2" and "字1" outside the
        ' twenty entries kept.
        For i As Integer = 1 To 22
            Main.AddHistorySearch("字" & i)
        Next
        Main.AddHistorySearch("字5")
        Dim texts() As String = MenuTexts(Member(Main, "MenuItemRireki"))
        ' The history menu is expected to hold 22 items in all.
        Assert.That(texts.Length, [Is].EqualTo(22))
        Assert.That(texts(0) & texts(1) & texts(19), [Is].EqualTo("くずし字:字5くずし字:字22くずし字:字3"))
    End Sub

    <Test>
    Public Sub Print_BreaksThePageAfterFortyRows_AndStartsAgainOnTheNextJob()
        ' Four codes are registered and all four checked, and printing them must take two pages.
        Assert.That(PrintPages({"0010500001", "0020400001", "0030300001", "0040200001"}, 4), [Is].EqualTo(2))
        ' A second job with the same selection must again give two pages, so the page state starts
        ' over for each job.
        Assert.That(PrintChecked(), [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub Exit_WithEnvNoSaveWritesNothing()
        ' With the flag set, exiting must dispose the form without writing "History0". The flag
        ' itself must stay as it was.
        g_regCurrentUser.SetValue("Env_NoSave", 1)
        Dim hWnd As IntPtr = Main.Handle
        Main.ShowItaijiForm("か")
        ' PerformClick runs the same exit handler the menu would, while a result window is open.
        CType(Member(Main, "MenuItemExit"), MenuItem).PerformClick()
        Assert.That(Main.IsDisposed, [Is].True)
        Assert.That(g_regCurrentUser.GetValue("History0"), [Is].Null)
        Assert.That(g_regCurrentUser.GetValue("Env_NoSave"), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub YoureiRow_DrawsKaeritenMarksWhereTheyStand()
        ' Load が読み込む返り点の画像の代わりに赤い画像を置く
        Dim mark As New Bitmap(7, 14)
        ' The six kaeriten images are replaced by solid red bitmaps, so where they are drawn can
        ' be found by colour.
        Graphics.FromImage(mark).Clear(Color.Red)
        For Each strField As String In New String() {"m_imgIchi", "m_imgNi", "m_imgUe", "m_imgShita", "m_imgRe", "m_imgIchire"}
            SetField(Main, strField, mark)
        Next
        Ctl(Main, "TextBoxMojiSearch").Text = "か"
        Dim list As ListBox = Ctl(Main, "ListBoxMojiResult")
        Dim row As New Bitmap(300, 15)
        Dim g As Graphics = Graphics.FromImage(row)
        g.Clear(Color.White)
        ' Item 5 of the "か" results is drawn into a white 300×15 bitmap. The middle scan line, y =
        ' 7, is then searched for red.
        Run(Main, "ListBoxMojiResult_DrawItem", list, New DrawItemEventArgs(g, list.Font, New Rectangle(0, 0, 300, 15), 5, DrawItemState.None, Color.Black, Color.White))

        ' 書<二>歌<一>: 「書」の後ろと「書　  歌」の後ろに一つずつ
        Dim starts As New List(Of Integer)
        ' A mark starts at a red pixel whose left neighbour is not red. There must be two starts,
        ' each within one pixel of the width of the text drawn before it.
        For x As Integer = 1 To 299
            If row.GetPixel(x, 7).ToArgb() = Color.Red.ToArgb() And row.GetPixel(x - 1, 7).ToArgb() <> Color.Red.ToArgb() Then starts.Add(x)
        Next
        Assert.That(starts.Count, [Is].EqualTo(2))
        Assert.That(starts(0), [Is].EqualTo(CInt(g.MeasureString("書", list.Font).Width)).Within(1))
        Assert.That(starts(1), [Is].EqualTo(CInt(g.MeasureString("書　  歌", list.Font).Width)).Within(1))

        ' 終わりが "<" とその後の一字までの行も描ける
        list.Items.Add("書<一")
        ' The row ends in "<" and one character with no closing ">". It must still draw without
        ' throwing.
        DrawRow(Main, "ListBoxMojiResult_DrawItem", list, list.Items.Count - 1)
    End Sub

    ' リストボックスの行のくずし字コード
    Private Function RegCodes() As String()
        ' Collects the codes in display order, which the sort, drop and delete tests compare
        ' against.
        Dim ary As New List(Of String)
        For i As Integer = 0 To RegView.Count - 1
            ary.Add(RegView.RegBoxList(i).KuzushijiCtrl.KuzushijiCode)
        Next
        Return ary.ToArray()
    End Function
End Class
