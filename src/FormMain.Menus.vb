' Menu, list-drawing and registration handlers for the main form. The result list is drawn by
' hand: each row's text is drawn with every "<…>" mark swapped for a spacer, and a small image for
' the mark is then painted over that spacer, sized by m_FontSize. That only works if m_FontSize
' holds a Moji_Size_* value, so each font-size menu handler calls ChangeDisplayFont and then
' overwrites m_FontSize. The search-history menu is rebuilt from aryHistorySearch in the same
' order, so a clicked item's index is also its history index. Registration and deletion go through
' m_formRegBox, and each result's CheckMark is changed only when that form reports success.
Imports AxHistoricalCrXControl
Imports KuzushijiComponent

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    '結果一覧のデータの書式を設定します
    Private Sub ListBoxMojiResult_DrawItem(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DrawItemEventArgs) _
            Handles ListBoxMojiResult.DrawItem

        Dim strWord As String
        Try
            ' A row index that is not a valid item, such as -1, makes this lookup throw, and the
            ' row is left undrawn.
            strWord = CType(ListBoxMojiResult.Items(e.Index), String)
        Catch exc As Exception
            Exit Sub
        End Try
        Dim sizeF As SizeF
        Dim strSpacer As String

        ' The background and focus rectangle are painted first, so the text and mark images drawn
        ' below sit on top of them.
        e.DrawBackground()

        e.DrawFocusRectangle()
        Dim brushfore As New SolidBrush(e.ForeColor)
        If m_bNoImage Then
            e.Graphics.DrawString(strWord, e.Font, brushfore, _
                    New RectangleF(e.Bounds.X, e.Bounds.Y, _
                    e.Bounds.Width, e.Bounds.Height))
        Else
            ' The text drawn here is the fully spaced-out version of the row. The loop below works
            ' through the same replacements one mark at a time, so each prefix it measures matches
            ' what was actually drawn on screen.
            e.Graphics.DrawString(AllDeleteGtLtSign(strWord), e.Font, _
                    brushfore, New RectangleF(e.Bounds.X, e.Bounds.Y, _
                    e.Bounds.Width, e.Bounds.Height))
            ' Each pass handles the first "<" left in the row. For "AB<一>CD", the prefix is "AB"
            ' and the character after "<" is "一", so m_imgIchi is drawn at Bounds.X plus the width
            ' of "AB". The row then becomes "AB" plus the spacer plus "CD", which has no "<", and
            ' the loop ends. When a second mark follows, its measured prefix already holds the
            ' first spacer, so its image lands after the first one.
            While strWord.IndexOf("<") >= 0
                strSpacer = strWord.Substring(0, strWord.IndexOf("<"))
                ' "一レ" is tested before the single-character marks because its first character
                ' is "一". In the other order, every "一レ" mark would be drawn with the "一"
                ' image. Mid stops at the end of the row, so a row cut off after "<" does not throw.
                If Mid(strWord, strWord.IndexOf("<") + 2, 2) = "一レ" Then
                    ' The image's left edge is the measured width of everything before "<", added
                    ' to the row's X. Its top is the row's top, and only its size depends on the
                    ' font size.
                    sizeF = e.Graphics.MeasureString(strWord.Substring(0, strWord.IndexOf("<")), ListBoxMojiResult.Font)
                    ' The image sizes are 7×14, 9×18 and 10×20 for S, M and L. When m_FontSize
                    ' matches none of these, for example while it still holds a DisplayFontSize
                    ' value, no image is drawn and only the blank spacer shows.
                    If m_FontSize = Moji_Size_S Then
                        e.Graphics.DrawImage(m_imgIchire, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 7, 14))

                    ElseIf m_FontSize = Moji_Size_M Then
                        e.Graphics.DrawImage(m_imgIchire_M, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 9, 18))

                    ElseIf m_FontSize = Moji_Size_L Then
                        e.Graphics.DrawImage(m_imgIchire_L, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 10, 20))
                    End If

                ElseIf Mid(strWord, strWord.IndexOf("<") + 2, 1) = "一" Then
                    sizeF = e.Graphics.MeasureString(strWord.Substring(0, strWord.IndexOf("<")), ListBoxMojiResult.Font)
                    If m_FontSize = Moji_Size_S Then
                        e.Graphics.DrawImage(m_imgIchi, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 7, 14))

                    ElseIf m_FontSize = Moji_Size_M Then
                        e.Graphics.DrawImage(m_imgIchi_M, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 9, 18))

                    ElseIf m_FontSize = Moji_Size_L Then
                        e.Graphics.DrawImage(m_imgIchi_L, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 10, 20))
                    End If

                ElseIf Mid(strWord, strWord.IndexOf("<") + 2, 1) = "二" Then
                    sizeF = e.Graphics.MeasureString(strWord.Substring(0, strWord.IndexOf("<")), ListBoxMojiResult.Font)
                    If m_FontSize = Moji_Size_S Then
                        e.Graphics.DrawImage(m_imgNi, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 7, 14))

                    ElseIf m_FontSize = Moji_Size_M Then
                        e.Graphics.DrawImage(m_imgNi_M, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 9, 18))

                    ElseIf m_FontSize = Moji_Size_L Then
                        e.Graphics.DrawImage(m_imgNi_L, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 10, 20))
                    End If

                ElseIf Mid(strWord, strWord.IndexOf("<") + 2, 1) = "上" Then
                    sizeF = e.Graphics.MeasureString(strWord.Substring(0, strWord.IndexOf("<")), ListBoxMojiResult.Font)
                    If m_FontSize = Moji_Size_S Then
                        e.Graphics.DrawImage(m_imgUe, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 7, 14))

                    ElseIf m_FontSize = Moji_Size_M Then
                        e.Graphics.DrawImage(m_imgUe_M, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 9, 18))

                    ElseIf m_FontSize = Moji_Size_L Then
                        e.Graphics.DrawImage(m_imgUe_L, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 10, 20))
                    End If

                ElseIf Mid(strWord, strWord.IndexOf("<") + 2, 1) = "下" Then
                    sizeF = e.Graphics.MeasureString(strWord.Substring(0, strWord.IndexOf("<")), ListBoxMojiResult.Font)
                    If m_FontSize = Moji_Size_S Then
                        e.Graphics.DrawImage(m_imgShita, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 7, 14))

                    ElseIf m_FontSize = Moji_Size_M Then
                        e.Graphics.DrawImage(m_imgShita_M, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 9, 18))

                    ElseIf m_FontSize = Moji_Size_L Then
                        e.Graphics.DrawImage(m_imgShita_L, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 10, 20))
                    End If

                ElseIf Mid(strWord, strWord.IndexOf("<") + 2, 1) = "レ" Then
                    sizeF = e.Graphics.MeasureString(strWord.Substring(0, strWord.IndexOf("<")), ListBoxMojiResult.Font)
                    If m_FontSize = Moji_Size_S Then
                        e.Graphics.DrawImage(m_imgRe, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 7, 14))

                    ElseIf m_FontSize = Moji_Size_M Then
                        e.Graphics.DrawImage(m_imgRe_M, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 9, 18))

                    ElseIf m_FontSize = Moji_Size_L Then
                        e.Graphics.DrawImage(m_imgRe_L, _
                            New RectangleF(e.Bounds.X + CType(sizeF.Width, Integer), e.Bounds.Y, 10, 20))
                    End If
                End If
                ' With no ">" in the row, the spacer is left out and everything after "<" is
                ' dropped. The new row then has no "<", so the loop still ends.
                If strWord.IndexOf(">") >= 0 Then
                    ' One full-width space and two half-width spaces take the place of the whole
                    ' "<…>" mark, which leaves a gap for the image. AllDeleteGtLtSign uses the
                    ' same spacer, so the drawn text and the measured prefixes agree.
                    strSpacer = strSpacer & "　  " & strWord.Substring(strWord.IndexOf(">") + 1)
                End If
                strWord = strSpacer
            End While
        End If
        ' The brush is created for each row and released here, after the last DrawString that uses
        ' it.
        brushfore.Dispose()
    End Sub

    Private Function AllDeleteGtLtSign(ByVal strWord As String) As String
        While strWord.IndexOf("<") >= 0
            Dim strSpacer As String = strWord.Substring(0, strWord.IndexOf("<"))
            If strWord.IndexOf(">") >= 0 Then
                strSpacer = strSpacer & "　  " & strWord.Substring(strWord.IndexOf(">") + 1)
            End If
            strWord = strSpacer
        End While
        Return strWord
    End Function

    Private Sub ListBoxMojiResult_Resize(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles ListBoxMojiResult.Resize
        ' Runs the form's own resize handling and invalidates the form whenever the result list
        ' changes size.
        MyBase.OnResize(e)
        MyBase.Invalidate()
    End Sub

    Private Sub MenuItemEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MenuItemEdit.Popup
        ' Edit items 0 and 2 are enabled only while text is selected in the search box. Item 1
        ' depends on the clipboard instead.
        If TextBoxMojiSearch.SelectionLength > 0 Then
            MenuItemEdit.MenuItems(0).Enabled = True
            MenuItemEdit.MenuItems(2).Enabled = True
        Else
            MenuItemEdit.MenuItems(0).Enabled = False
            MenuItemEdit.MenuItems(2).Enabled = False
        End If
        Dim iData As IDataObject = Clipboard.GetDataObject()
        ' Under Mono an empty clipboard gives Nothing instead of an empty data object.
        If iData IsNot Nothing AndAlso iData.GetDataPresent(DataFormats.Text) Then
            MenuItemEdit.MenuItems(1).Enabled = True
        Else
            MenuItemEdit.MenuItems(1).Enabled = False
        End If
    End Sub

    Private Sub MenuItemCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MenuItemCopy.Click
        ' Acts only while the search box has focus, so choosing the item with another control
        ' focused does nothing.
        If TextBoxMojiSearch.Focused Then
            Clipboard.SetDataObject(TextBoxMojiSearch.SelectedText)
        End If
    End Sub

    Private Sub MenuItemPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MenuItemPaste.Click
        If TextBoxMojiSearch.Focused Then
            Dim iData As IDataObject = Clipboard.GetDataObject
            ' The check is for Text, but the data read is UnicodeText, which replaces the current
            ' selection, or is inserted at the caret when nothing is selected.
            If iData.GetDataPresent(DataFormats.Text) Then
                TextBoxMojiSearch.SelectedText = CStr(iData.GetData(DataFormats.UnicodeText))
            End If
        End If
    End Sub

    Private Sub MenuItemClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MenuItemClear.Click
        If TextBoxMojiSearch.Focused Then
            ' Setting SelectedText to an empty string deletes only the selected part of the search
            ' box.
            TextBoxMojiSearch.SelectedText = ""
        End If
    End Sub

    ''' <summary>
    ''' Keeps aryHistorySearch as a most-recent-first list of up to 20 distinct entries, and
    ''' rebuilds the history menu from it.
    ''' </summary>
    Public Sub AddHistorySearch(ByVal strWord As String)
        Try
            ' Removing any earlier copy before inserting at the front moves a repeated search to
            ' the top instead of listing it twice.
            aryHistorySearch.Remove(strWord)
        Catch ex As Exception
            'nothing to do
        End Try
        aryHistorySearch.Insert(0, strWord)

        ' Only the newest 20 are kept. With 21 entries after the insert, RemoveRange(20, 1) drops
        ' the oldest one.
        If aryHistorySearch.Count > 20 Then
            aryHistorySearch.RemoveRange(20, _
                    aryHistorySearch.Count - 20)
        End If
        MenuItemRireki.MenuItems.Clear()
        Dim i As Integer

        ' Menu items are added in list order, so item i stands for aryHistorySearch(i).
        ' MenuHistorySearchClick depends on this match.
        For i = 0 To aryHistorySearch.Count - 1
            Dim strMojiCode As String = CType(aryHistorySearch.Item(i), String)
            ' An entry of exactly 10 characters is treated as a code for a similar-character
            ' search and labelled with its dictionary title. Any other length is shown as the
            ' kuzushiji text itself.
            If strMojiCode.Length = 10 Then
                Dim title As String = GetDictionaryTitle(strMojiCode)
                MenuItemRireki.MenuItems.Add("類似文字:" & title, New EventHandler(AddressOf MenuHistorySearchClick))
            Else
                MenuItemRireki.MenuItems.Add("くずし字:" & strMojiCode, New EventHandler(AddressOf MenuHistorySearchClick))
            End If

        Next
        ' The separator and the clear item come after all history entries, so their indexes are
        ' past the end of aryHistorySearch.
        MenuItemRireki.MenuItems.Add("-")
        MenuItemRireki.MenuItems.Add("履歴のクリア", New EventHandler(AddressOf MenuHistorySearchClearClick))

    End Sub

    Private Sub MenuHistorySearchClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim mi As MenuItem = CType(sender, MenuItem)
        ' mi.Index is the item's position in MenuItemRireki, which equals its place in
        ' aryHistorySearch because AddHistorySearch builds the menu in that order.
        Dim strWord As String = CType(aryHistorySearch.Item(mi.Index), String)

        ' Uses the same length-10 rule as the menu labels to pick the similar-character window or
        ' the variant-character window.
        If strWord.Length = 10 Then
            ShowRuijiForm(strWord)
        Else
            ShowItaijiForm(strWord)
        End If

    End Sub

    Private Sub MenuHistorySearchClearClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Empties the history and leaves the menu with only the separator and the clear item, the
        ' same layout AddHistorySearch ends with.
        aryHistorySearch.Clear()

        MenuItemRireki.MenuItems.Clear()

        MenuItemRireki.MenuItems.Add("-")
        MenuItemRireki.MenuItems.Add("履歴のクリア", _
                New EventHandler(AddressOf MenuHistorySearchClearClick))

    End Sub

    ''' <summary>
    ''' Enables the same ten buttons of the registration window that DisableButton turns off. A
    ''' button added to one list belongs in the other too.
    ''' </summary>
    Private Sub EnableButton()
        m_formRegBox.ButtonRegDate.Enabled = True
        m_formRegBox.ButtonKuzushiji.Enabled = True
        m_formRegBox.ButtonMemo1.Enabled = True
        m_formRegBox.ButtonMemo2.Enabled = True
        m_formRegBox.ButtonAllSelect.Enabled = True
        m_formRegBox.ButtonAllClear.Enabled = True
        m_formRegBox.ButtonPrint.Enabled = True
        m_formRegBox.ButtonDelete.Enabled = True
        m_formRegBox.ButtonView.Enabled = True
        m_formRegBox.ButtonSave.Enabled = True
    End Sub

    Private Sub DisableButton()
        m_formRegBox.ButtonRegDate.Enabled = False
        m_formRegBox.ButtonKuzushiji.Enabled = False
        m_formRegBox.ButtonMemo1.Enabled = False
        m_formRegBox.ButtonMemo2.Enabled = False
        m_formRegBox.ButtonAllSelect.Enabled = False
        m_formRegBox.ButtonAllClear.Enabled = False
        m_formRegBox.ButtonPrint.Enabled = False
        m_formRegBox.ButtonDelete.Enabled = False
        m_formRegBox.ButtonView.Enabled = False
        m_formRegBox.ButtonSave.Enabled = False
    End Sub

    Public Sub ShowListBox()
        ' Restores the registration window if it is minimized, shows it if it is hidden, and
        ' brings it to the front.
        m_formRegBox.WindowState = FormWindowState.Normal
        m_formRegBox.Show()
        m_formRegBox.Activate()
    End Sub

    'ListBoxにユーザデータを追加する
    Public Function AddListBox(ByVal strCode As String) As Boolean
        ' With On Error Resume Next, a failing statement is skipped. If InsertUserDic throws, bRet
        ' keeps its default of False and the windows are still redrawn.
        On Error Resume Next
        m_formRegBox.WindowState = FormWindowState.Normal
        m_formRegBox.Show()
        m_formRegBox.Activate()

        Dim bRet As Boolean = m_formRegBox.InsertUserDic(strCode)

        RedrawAllWindows()
        Return bRet
    End Function

    'ListBox内の選択されているユーザデータを削除する　デフォルトは登録データ
    Public Function DeleteListBox(ByVal strCode As String) As Boolean
        m_formRegBox.WindowState = FormWindowState.Normal
        m_formRegBox.Show()
        m_formRegBox.Activate()

        ' There is no error handler here, so unlike AddListBox an exception from DeleteUserDic
        ' reaches the caller and skips the redraw.
        Dim bRet As Boolean = m_formRegBox.DeleteUserDic(strCode)
        RedrawAllWindows()
        Return bRet
    End Function

    Public Function AllDeleteListBox() As Boolean
        m_formRegBox.WindowState = FormWindowState.Normal
        m_formRegBox.Show()
        m_formRegBox.Activate()

        ' Returns whatever AllDeleteUserDic reports. Callers clear every CheckMark only when this
        ' is True.
        Dim bRet As Boolean = m_formRegBox.AllDeleteUserDic()
        RedrawAllWindows()
        Return bRet
    End Function

    Private Sub MenuItemContextShowListbox_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MenuItemContextShowListbox.Click
        ShowListBox()
    End Sub

    Private Sub MenuItemContextRegist_Click(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles MenuItemContextRegist.Click
        ' A SelectControl value below zero means no result is selected, and nothing is registered.
        If KuzushijiViewResult.SelectControl >= 0 AndAlso AddListBox(KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).KuzushijiCode) Then

            ' The mark is set only when the insert reports success, so a code the registration
            ' window rejects stays unmarked.
            KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).CheckMark = True
        End If
        RedrawAllWindows()
    End Sub

    Private Sub MenuItemContextDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MenuItemContextDelete.Click
        Dim bRet As Boolean
        ' FormMsgbox is created up front but shown only on the two error paths below.
        Dim msgbox As New FormMsgbox
        If KuzushijiViewResult.SelectControl >= 0 Then
            ' Only a result whose CheckMark is set, meaning it was registered, can be deleted. The
            ' mark is cleared only if the deletion succeeds.
            If KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).CheckMark Then
                bRet = DeleteListBox(KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).KuzushijiCode)
                If bRet = True Then
                    KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).CheckMark = False
                End If
            Else
                msgbox.Text = "削除エラー"
                msgbox.Label1.Text = "未登録のため削除できません。"
                ' Moving OK and hiding Cancel turns the two-button FormMsgbox into a one-button
                ' error notice.
                msgbox.mb_OK.Location = New System.Drawing.Point(184, 64)
                msgbox.mb_Cancel.Visible = False
                msgbox.ShowDialog()
            End If
        Else
            msgbox.Text = "削除エラー"
            msgbox.Label1.Text = "削除データを選択していません。"
            msgbox.mb_OK.Location = New System.Drawing.Point(184, 64)
            msgbox.mb_Cancel.Visible = False
            msgbox.ShowDialog()
        End If
    End Sub

    Private Sub MenuItemContextAllDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MenuItemContextAllDelete.Click
        ' On success every result in KuzushijiViewResult is unmarked. With a count of 0 the loop
        ' does not run.
        Dim bRet As Boolean = AllDeleteListBox()
        If bRet = True Then
            Dim nCount As Integer
            For nCount = 0 To KuzushijiViewResult.Count - 1
                KuzushijiViewResult.KuzushijiList(nCount).CheckMark = False
            Next
        End If
        RedrawAllWindows()
    End Sub

    Private Sub MenuItemMainShowListbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MenuItemMainShowListbox.Click
        ' The wait cursor stays up only while ShowListBox runs, and the default cursor is set
        ' again afterwards.
        Me.Cursor = Cursors.WaitCursor
        ShowListBox()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub MenuItemMainRegist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MenuItemMainRegist.Click
        Dim msgbox As New FormMsgbox
        ' Any nonzero count is treated as True here. With no results, or none selected, the error
        ' dialog is shown instead.
        If KuzushijiViewResult.Count AndAlso KuzushijiViewResult.SelectControl >= 0 Then
            ' A successful insert marks the selected result as registered. A failed insert leaves
            ' it unmarked, with no error dialog.
            If AddListBox(KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).KuzushijiCode) Then
                KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).CheckMark = True
            End If
        Else
            msgbox.Text = "登録エラー"
            msgbox.Label1.Text = "登録データを選択していません。"
            msgbox.mb_OK.Location = New System.Drawing.Point(184, 64)
            msgbox.mb_Cancel.Visible = False
            msgbox.ShowDialog()
        End If
        RedrawAllWindows()
    End Sub

    Private Sub MenuItemMainDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MenuItemMainDelete.Click
        Dim bRet As Boolean
        ' Follows the same rules as the context-menu delete, but also redraws all windows after
        ' any error dialog.
        Dim msgbox As New FormMsgbox
        If KuzushijiViewResult.SelectControl >= 0 Then
            If KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).CheckMark Then
                bRet = DeleteListBox(KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).KuzushijiCode)
                If bRet = True Then
                    KuzushijiViewResult.KuzushijiList(KuzushijiViewResult.SelectControl).CheckMark = False
                End If
            Else
                msgbox.Text = "削除エラー"
                msgbox.Label1.Text = "未登録のため削除できません。"
                msgbox.mb_OK.Location = New System.Drawing.Point(184, 64)
                msgbox.mb_Cancel.Visible = False
                msgbox.ShowDialog()
            End If
        Else
            msgbox.Text = "削除エラー"
            msgbox.Label1.Text = "削除データを選択していません。"
            msgbox.mb_OK.Location = New System.Drawing.Point(184, 64)
            msgbox.mb_Cancel.Visible = False
            msgbox.ShowDialog()
        End If
        RedrawAllWindows()
    End Sub

    Private Sub MenuItemMainAllDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MenuItemMainAllDelete.Click
        ' Same as the context-menu version: the marks are cleared only when the registration
        ' window reports that everything was deleted.
        Dim bRet As Boolean = AllDeleteListBox()
        If bRet Then
            Dim nCount As Integer
            For nCount = 0 To KuzushijiViewResult.Count - 1
                KuzushijiViewResult.KuzushijiList(nCount).CheckMark = False
            Next
        End If
        RedrawAllWindows()
    End Sub

    Private Sub MenuItemEnvironment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MenuItemEnvironment.Click
        Dim env As New FormEnvironment
        env.ShowDialog()
    End Sub

    Private Sub MenuItemDefaultWindowSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MenuItemDefaultWindowSize.Click
        Dim msgbox As New FormMsgbox
        msgbox.Text = "表示サイズ初期化確認"
        msgbox.Label1.Text = "ウインドウ表示サイズを標準サイズに戻します。よろしいですか？"
        ' Cancel stays visible here, so this is a yes/no confirmation. The answer is read from
        ' g_dialog_button after ShowDialog returns, and nothing is resized unless it is True.
        msgbox.ShowDialog()
        If g_dialog_button Then
            Me.Size = m_sizeDefaultMainWindow
            ' The stored window size is first set from the width and height constants. It is
            ' replaced with m_sizeDefaultItaijiRuijiWindow only when at least one listed form is
            ' still open.
            m_nowItaijiRuijiWindow.Width = ItaijiRuijiWindow_W
            m_nowItaijiRuijiWindow.Height = ItaijiRuijiWindow_H
            Dim formGyouSho As FormItaijiRuiji
            Dim nCount As Integer
            For nCount = aryItaijiRuijiForm.Count - 1 To 0 Step -1
                formGyouSho = CType(aryItaijiRuijiForm(nCount), FormItaijiRuiji)
                ' Forms marked as closed stay in aryItaijiRuijiForm but are skipped, so only open
                ' windows are resized.
                If formGyouSho.m_bClosed = False Then
                    formGyouSho.Size = New Size(400, 300)
                    formGyouSho.Size = m_sizeDefaultItaijiRuijiWindow
                    m_nowItaijiRuijiWindow = m_sizeDefaultItaijiRuijiWindow '左下表示ウィンドウの大きさ
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' nType is a DisplayFontSize: SmallSize, MediumSize and BigSize select the S, M and L sizes,
    ''' and any other value falls back to S. Row height is the point size plus 5, so a size of 12
    ''' gives rows 17 pixels high.
    ''' </summary>
    Public Sub ChangeDisplayFont(ByVal nType As Integer)

        Dim font As Font
        Dim nInterval As Integer

        Dim nCount As Integer
        ' This stores the DisplayFontSize, not the size. Callers that need DrawItem to find its
        ' images replace it with the matching Moji_Size_* value afterwards.
        m_FontSize = nType
        ' The S, M and L branches set the font and row height of all three lists alike. The Else
        ' branch uses the small font and row height for ListBoxMojiResult and ListBoxKaisho.
        Select Case nType
            Case DisplayFontSize.SmallSize
                font = New Font("MS UI Gothic", Moji_Size_S)
                nInterval = Moji_Size_S + 5
                ListBoxMojiResult.ItemHeight = Moji_Size_S + 5
                ListBoxKaisho.ItemHeight = Moji_Size_S + 5
                LB_MotojiKouho.ItemHeight = Moji_Size_S + 5
            Case DisplayFontSize.MediumSize
                font = New Font("MS UI Gothic", Moji_Size_M)
                nInterval = Moji_Size_M + 5
                ListBoxMojiResult.ItemHeight = Moji_Size_M + 5
                ListBoxKaisho.ItemHeight = Moji_Size_M + 5
                LB_MotojiKouho.ItemHeight = Moji_Size_M + 5
            Case DisplayFontSize.BigSize
                font = New Font("MS UI Gothic", Moji_Size_L)
                nInterval = Moji_Size_L + 5
                ListBoxMojiResult.ItemHeight = Moji_Size_L + 5
                ListBoxKaisho.ItemHeight = Moji_Size_L + 5
                LB_MotojiKouho.ItemHeight = Moji_Size_L + 5
            Case Else
                font = New Font("MS UI Gothic", Moji_Size_S)
                nInterval = Moji_Size_S + 5
                ListBoxMojiResult.ItemHeight = Moji_Size_S + 5
                ListBoxKaisho.ItemHeight = Moji_Size_S + 5
        End Select
        ListBoxMojiResult.Font = font
        ListBoxKaisho.Font = font
        LB_MotojiKouho.Font = font
        ' m_Font keeps the chosen font, and it is also passed on to the variant and
        ' similar-character windows below.
        m_Font = font

        Dim formGyouSho As FormItaijiRuiji
        ' Every form in aryItaijiRuijiForm gets the new font and row height, including ones whose
        ' m_bClosed is set, since nothing here checks that flag.
        For nCount = aryItaijiRuijiForm.Count - 1 To 0 Step -1
            formGyouSho = CType(aryItaijiRuijiForm(nCount), FormItaijiRuiji)
            formGyouSho.ListBoxItaiji.ItemHeight = nInterval
            formGyouSho.ListBoxItaiji.Font = font
        Next

    End Sub

    Private Sub MenuItemFontSize_S_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MenuItemFontSize_S.Click
        ChangeDisplayFont(DisplayFontSize.SmallSize)
        ' Exactly one of the three size items is checked at a time, matching the size that was
        ' just applied.
        MenuItemFontSize_S.Checked = True
        MenuItemFontSize_M.Checked = False
        MenuItemFontSize_L.Checked = False
        ' Must come after ChangeDisplayFont, which stores DisplayFontSize.SmallSize in m_FontSize,
        ' while DrawItem compares against Moji_Size_S.
        m_FontSize = Moji_Size_S
    End Sub

    Private Sub MenuItemFontSize_M_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MenuItemFontSize_M.Click
        ChangeDisplayFont(DisplayFontSize.MediumSize)
        MenuItemFontSize_S.Checked = False
        MenuItemFontSize_M.Checked = True
        ' Must come after ChangeDisplayFont, which stores DisplayFontSize.MediumSize in m_FontSize,
        ' while DrawItem compares against Moji_Size_M.
        m_FontSize = Moji_Size_M
        MenuItemFontSize_L.Checked = False
    End Sub

    Private Sub MenuItemFontSize_L_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MenuItemFontSize_L.Click
        ChangeDisplayFont(DisplayFontSize.BigSize)
        MenuItemFontSize_S.Checked = False
        MenuItemFontSize_M.Checked = False
        MenuItemFontSize_L.Checked = True
        ' Must come after ChangeDisplayFont, which stores DisplayFontSize.BigSize in m_FontSize,
        ' while DrawItem compares against Moji_Size_L.
        m_FontSize = Moji_Size_L
    End Sub

    Private Sub ComboGyousouResult_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboGyousouResult.SelectedIndexChanged
        ' Indexes 0 to 4 give 10, 20, 30, 40 and 50 candidates, so index 2 gives 30. Any other
        ' index, including -1 when nothing is selected, gives 20.
        Select Case ComboGyousouResult.SelectedIndex
            Case 0
                AxHistoricalCrX1.CandidateLength = 10
            Case 1
                AxHistoricalCrX1.CandidateLength = 20
            Case 2
                AxHistoricalCrX1.CandidateLength = 30
            Case 3
                AxHistoricalCrX1.CandidateLength = 40
            Case 4
                AxHistoricalCrX1.CandidateLength = 50
            Case Else
                AxHistoricalCrX1.CandidateLength = 20
        End Select
        ' The count is read back from the control after being set, so m_GyouShoCount holds the
        ' value the control reports.
        m_GyouShoCount = AxHistoricalCrX1.CandidateLength
        ' Recognize is called right away, so each change of selection starts a new recognition run
        ' with the new candidate count.
        AxHistoricalCrX1.Recognize()
    End Sub


End Class
