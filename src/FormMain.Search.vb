' Runs the main form's character searches and result windows. A character typed in the search box
' starts a reading search in the collocation dictionary; example phrases are listed with their
' readings kept in aryRightClickSearch in the same order, and double-click or the right-click menu
' opens variant windows for one or all characters of a reading. Recognition events from the
' handwriting control fill the candidate tiles, or in the other mode a list of decoded characters,
' while g_Kuzushi_Count and g_AddedKuzushiCount track how many candidates are on show.
' ShowItaijiForm and ShowRuijiForm share g_ViewFormCount, which caps open result windows at 30. On
' close, the form asks for confirmation, closes both connections and saves history and window
' geometry to the registry.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports Microsoft.Win32

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates a new Access database at strFilename holding one table, UserDict, keyed on Code. It
    ''' returns at once if the file exists, so an existing dictionary is never replaced.
    ''' </summary>
    Private Sub MakeUserDic(ByVal strFilename As String)

        Dim Cat As ADOX.Catalog
        Dim Key As ADOX.Key
        Dim strProvider As String
        Dim TableName As String, TableObj As ADOX.Table

        If File.Exists(strFilename) Then Return

        Try
            ' Builds the application folder under the roaming application-data folder one level at
            ' a time. CreateDirectory does nothing for a folder that exists, and any exception is
            ' swallowed, so a failure here shows up only when Cat.Create runs.
            System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\BelderixPublishing")
            System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                                                "\BelderixPublishing\eKuzushiDictionary")
        Catch ex As Exception

        End Try

        ' Engine Type=5 in the provider string selects the Jet 4.0 file format for the new file.
        TableName = "UserDict"
        'Access用接続文字列
        strProvider = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFilename & ";Jet OLEDB:Engine Type=5;"

        'ADOXオブジェクトの生成
        Cat = New ADOX.CatalogClass()

        'データベースの作成
        Cat.Create(strProvider)

        'テーブルオブジェクトの生成
        TableObj = New ADOX.Table()
        'テーブル名の設定
        TableObj.Name = TableName

        'テーブルの追加
        Cat.Tables.Append(TableObj)

        ' Code and MakeDate are Unicode text of at most 10 characters; Memo1 and Memo2 are long
        ' Unicode (memo) columns, so their 256 is only the declared size.
        With Cat.Tables(TableName).Columns
            .Append("Code", ADOX.DataTypeEnum.adVarWChar, 10)
            .Append("MakeDate", ADOX.DataTypeEnum.adVarWChar, 10)
            .Append("Memo1", ADOX.DataTypeEnum.adLongVarWChar, 256)
            .Append("Memo2", ADOX.DataTypeEnum.adLongVarWChar, 256)
        End With

        ' The primary key makes Code unique in UserDict, so a second row with the same code is
        ' rejected by the database.
        Key = New ADOX.Key
        Key.Name = "Code"
        Key.Type = ADOX.KeyTypeEnum.adKeyPrimary
        Key.RelatedTable = TableName
        Key.Columns.Append("Code", ADOX.DataTypeEnum.adVarWChar)
        Cat.Tables(TableName).Keys.Append(Key, ADOX.KeyTypeEnum.adKeyPrimary)


    End Sub

    ''' <summary>
    ''' Confirms closing unless m_CloseMode equals CloseMode_NoQuery. FormMsgbox hands back the
    ''' pressed button through the global g_dialog_button once ShowDialog returns, and False cancels
    ''' the close.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        If Me.m_CloseMode = Me.CloseMode_NoQuery Then Return

        Dim fm As New FormMsgbox
        fm.Text = "終了確認"
        fm.Label1.Text = APP_TITLE & " を終了します。よろしいですか？"
        fm.ShowDialog()
        If g_dialog_button = False Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Both dictionary connections are closed before the Env_NoSave check, so they close even when
    ''' nothing is saved. CInt of a missing registry value gives 0, so saving is the default.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)

        Dim intIdx As Integer
        Dim strRegEntry As String

        g_oleCnSourceDict.Close()
        g_oleCnCollocDict.Close()

        ' When the flag is 1 the method returns before the reset below, so the flag stays set and
        ' later sessions also skip saving.
        If CInt(g_regCurrentUser.GetValue("Env_NoSave")) = 1 Then Return

        ' Always writes the 20 slots History0 to History19. With 3 history entries, History0 to
        ' History2 get them and History3 to History19 are set to "", which clears entries left
        ' from a longer list. Entries past the twentieth are not saved.
        For intIdx = 0 To 19
            strRegEntry = "History" & intIdx.ToString

            If intIdx < Me.aryHistorySearch.Count Then
                g_regCurrentUser.SetValue(strRegEntry, Me.aryHistorySearch(intIdx))
            Else
                g_regCurrentUser.SetValue(strRegEntry, "")
            End If

        Next

        ' Clearing the flag here means the next close saves again unless something sets it to 1 in
        ' between.
        g_regCurrentUser.SetValue("Env_NoSave", 0)

        g_regCurrentUser.SetValue("KH", m_nowItaijiRuijiWindow.Height)
        g_regCurrentUser.SetValue("KW", m_nowItaijiRuijiWindow.Width)

        g_regCurrentUser.SetValue("LB_X", g_nowListBoxLoc.X)
        g_regCurrentUser.SetValue("LB_Y", g_nowListBoxLoc.Y)

        g_regCurrentUser.SetValue("LB_H", g_nowListBoxSize.Height)
        g_regCurrentUser.SetValue("LB_W", g_nowListBoxSize.Width)

        ' The position is stored only when both coordinates are above zero. A minimized window has
        ' negative coordinates, so it keeps the position saved earlier. Size, below, is stored
        ' every time.
        If Me.Location.X > 0 And Me.Location.Y > 0 Then
            g_regCurrentUser.SetValue("Env_LocX", Me.Location.X)
            g_regCurrentUser.SetValue("Env_LocY", Me.Location.Y)
        End If

        g_regCurrentUser.SetValue("MH", Me.Size.Height)
        g_regCurrentUser.SetValue("MW", Me.Size.Width)


    End Sub

    ''' <summary>
    ''' Opens a variant window for the search text after checking its first UTF-16 unit. Empty text,
    ''' a half- or full-width space or an apostrophe returns silently. Any runtime error jumps to
    ''' LabelErr and returns without a message.
    ''' </summary>
    Private Sub SearchYourei()
        On Error GoTo LabelErr
        If Me.TextBoxMojiSearch.Text = "" Then
            Return
        End If

        Dim strWord As String

        strWord = Me.TextBoxMojiSearch.Text.Substring(0, 1)
        If strWord = " " Or strWord = "　" Or strWord = "'" Then
            Return
        End If

        Dim c As Char
        Dim blnFlag As Boolean = False
        ' strWord holds one UTF-16 unit, so this loop runs once. The flag is set when the text
        ' starts with half of a surrogate pair, meaning a character outside the Basic Multilingual
        ' Plane, and a no-match message is shown without searching.
        Dim enumCharsData As CharEnumerator = strWord.GetEnumerator

        While enumCharsData.MoveNext()
            c = enumCharsData.Current
            If Char.IsSurrogate(c) Then
                blnFlag = True
            End If
        End While

        If blnFlag Then
            Dim frmMsg As New FormMsgbox
            frmMsg.Text = "検索エラー"
            frmMsg.Label1.Text = "該当するくずし字がありません。"
            frmMsg.mb_OK.Location = New Point(184, 64)
            frmMsg.mb_Cancel.Visible = False
            frmMsg.ShowDialog()
            Return
        End If

        ' The full text is passed on; ShowItaijiForm cuts it to its first character unless it is
        ' exactly "より".
        Me.ShowItaijiRuijiForm()
        Return

LabelErr: Return

    End Sub

    Private Sub ButtonMojiSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMojiSearch.Click
        Me.SearchYourei()

    End Sub

    Private Sub TextBoxMojiSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxMojiSearch.KeyPress

        ' Enter runs the search. Setting Handled keeps the text box from processing the key;
        ' Escape is swallowed the same way and does nothing else.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            Me.SearchYourei()
        ElseIf e.KeyChar = Chr(27) Then
            'ESCキー
            e.Handled = True
            Return
        End If


    End Sub

    Private Sub ButtonMojiClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMojiClear.Click
        Me.TextBoxMojiSearch.Text = ""

    End Sub

    ''' <summary>
    ''' Runs the reading search only when the first character of the text changes.
    ''' m_strLastSearchWord remembers that character, so typing "か" queries and then "かな" returns at
    ''' the comparison below. Empty text clears both result lists and disables menu items 2, 3, 5
    ''' and 7.
    ''' </summary>
    Private Sub TextBoxMojiSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMojiSearch.TextChanged

        If Me.TextBoxMojiSearch.Text = "" Then
            Me.ContextYoureiKensakuMenu.MenuItems(2).Enabled = False
            Me.ContextYoureiKensakuMenu.MenuItems(3).Enabled = False
            Me.ContextYoureiKensakuMenu.MenuItems(5).Enabled = False
            Me.ContextYoureiKensakuMenu.MenuItems(7).Enabled = False

            Me.ListBoxMojiResult.Items.Clear()
            Me.aryRightClickSearch.Clear()
            Me.m_strLastSearchWord = ""
            Return
        End If

        ' "より" is searched as a whole two-character key, matching ShowItaijiForm, and because it
        ' skips the comparison it queries again on every change.
        If Me.TextBoxMojiSearch.Text = "より" Then
            Me.m_strLastSearchWord = "より"
        ElseIf Me.TextBoxMojiSearch.Text.Substring(0, 1) = Me.m_strLastSearchWord Then
            Return
        Else
            Me.m_strLastSearchWord = Me.TextBoxMojiSearch.Text.Substring(0, 1)

            ' Spaces, the apostrophe, the LIKE pattern characters % _ and [, and the full-width ？
            ' and ＊ are not searched. m_strLastSearchWord has already been set, so the old results
            ' stay in the list and typing the same character again also returns early.
            If Me.m_strLastSearchWord = " " Or Me.m_strLastSearchWord = "　" Or Me.m_strLastSearchWord = "'" _
            Or Me.m_strLastSearchWord = "[" Or Me.m_strLastSearchWord = "%" Or Me.m_strLastSearchWord = "_" _
            Or Me.m_strLastSearchWord = "？" Or Me.m_strLastSearchWord = "＊" Then Return

        End If

        Dim comLocal As OleDbCommand
        Dim recLocal As OleDbDataReader
        Dim strSQL As String
        Dim intCount As Integer = 0
        Dim intTotal As Integer

        Dim strWideWord As String

        Dim blnFlag As Boolean

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.ListBoxMojiResult.Items.Clear()
        Me.aryRightClickSearch.Clear()

        ' The number of readings that contain the key anywhere becomes the stopping point for the
        ' passes below. OleDb matches ? placeholders by position, so the parameter name is not
        ' used for matching.
        strSQL = "SELECT Count(*) FROM CollocDict WHERE Yomikata LIKE ?"
        comLocal = New OleDb.OleDbCommand(strSQL, g_oleCnCollocDict)
        comLocal.Parameters.AddWithValue("@Yomikata", "%" & Me.m_strLastSearchWord & "%")
        intTotal = CInt(comLocal.ExecuteScalar)

        blnFlag = False
        If blnFlag Then

            strSQL = "SELECT Yourei,Yomikata FROM CollocDict WHERE Yomikata LIKE ?"
            comLocal = New OleDb.OleDbCommand(strSQL, g_oleCnCollocDict)
            comLocal.Parameters.AddWithValue("@Yomikata", "%" & Me.m_strLastSearchWord & "%")
            recLocal = comLocal.ExecuteReader()

            Do While recLocal.Read
                Me.ListBoxMojiResult.Items.Add(recLocal.GetString(0))
                Me.aryRightClickSearch.Add(recLocal.GetString(1))
                intCount += 1
            Loop

            recLocal.Close()

            intCount = 0
        End If

        ' First pass: readings that start with the key, so the key is at index 0.
        strSQL = "SELECT Yourei,Yomikata FROM CollocDict WHERE Yomikata LIKE ?"
        comLocal = New OleDb.OleDbCommand(strSQL, g_oleCnCollocDict)
        comLocal.Parameters.AddWithValue("@Yomikata", Me.m_strLastSearchWord & "%")
        recLocal = comLocal.ExecuteReader()

        Do While recLocal.Read

            Me.ListBoxMojiResult.Items.Add(recLocal.GetString(0))
            Me.aryRightClickSearch.Add(recLocal.GetString(1))
            intCount += 1
        Loop

        recLocal.Close()

        ' Each later pass puts one more "_" (any single character) in front, so pass n collects
        ' readings whose key first appears at index n. For key "な" with readings "なか", "あな" and
        ' "かかな", the passes list them in that order, and the loop ends when intCount reaches
        ' intTotal = 3.
        strWideWord = "_"

        While intCount < intTotal

            strSQL = "SELECT Yourei,Yomikata FROM CollocDict WHERE Yomikata LIKE ?"
            comLocal = New OleDb.OleDbCommand(strSQL, g_oleCnCollocDict)
            comLocal.Parameters.AddWithValue("@Yomikata", strWideWord & Me.m_strLastSearchWord & "%")
            recLocal = comLocal.ExecuteReader()

            Do While recLocal.Read

                ' "_" matches the key too, so a reading is listed only in the pass where its first
                ' occurrence of the key sits (compared without case, as LIKE does).
                If recLocal.GetString(1).IndexOf(Me.m_strLastSearchWord, StringComparison.OrdinalIgnoreCase) = strWideWord.Length Then
                    Me.ListBoxMojiResult.Items.Add(recLocal.GetString(0))
                    Me.aryRightClickSearch.Add(recLocal.GetString(1))
                    intCount += 1
                End If
            Loop

            recLocal.Close()

            strWideWord = strWideWord & "_"

        End While

        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' The list box and aryRightClickSearch are filled in the same order, so the selected index
    ''' picks the reading of the double-clicked example, and a window opens for each of its
    ''' characters.
    ''' </summary>
    Private Sub ListBoxMojiResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxMojiResult.DoubleClick

        Dim intSelectIdx As Integer

        intSelectIdx = Me.ListBoxMojiResult.SelectedIndex
        If intSelectIdx < 0 Then Return

        Me.AllKuzushijiSearch(aryRightClickSearch(intSelectIdx))

    End Sub

    Private Sub ShowItaijiRuijiForm()
        Me.ShowItaijiForm(Me.TextBoxMojiSearch.Text)

    End Sub

    ''' <summary>
    ''' Focuses the view and then shows the context menu on the candidate tile that was clicked. e.X
    ''' and e.Y are relative to the clicked child control, so the fixed offsets for each control
    ''' name turn them into a point on the tile. For example, a click at (10,5) on LabelMotoji2
    ''' opens the menu at (18,117).
    ''' </summary>
    Private Sub KuzushijiViewResult_KuzushijiViewFormMouseDown(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KuzushijiViewResult.KuzushijiViewFormMouseDown

        Me.KuzushijiViewResult.Focus()

        If e.Button = MouseButtons.Right Then

            Dim intX As Integer
            Dim intY As Integer

            Select Case CType(sender, Control).Name
                Case "LabelDictionary"
                    intX = e.X + 8
                    intY = e.Y + 8
                Case "PictureBoxKuzushiji"
                    intX = e.X + 8
                    intY = e.Y + 24
                Case "LabelMotoji1"
                    intX = e.X + 8
                    intY = e.Y + 96
                Case "LabelMotoji2"
                    intX = e.X + 8
                    intY = e.Y + 112
                Case "LabelMotoji3"
                    intX = e.X + 8
                    intY = e.Y + 128
                Case Else
                    intX = e.X
                    intY = e.Y
            End Select

            Me.ContextMenuKuzushijiView.Show(KuzushijiViewResult.KuzushijiList(nNumber), New Point(intX, intY))

        End If

    End Sub

    ''' <summary>
    ''' Each item's text is one character of the reading, built in ListBoxMojiResult_MouseDown, so
    ''' clicking it opens a window for that character.
    ''' </summary>
    Private Sub YoureiMenuSingleSelect(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oMnu As MenuItem
        Dim strSearch As String

        oMnu = CType(sender, MenuItem)
        strSearch = oMnu.Text

        Me.ShowItaijiForm(strSearch)

    End Sub

    Private Sub YoureiMenuAllSelect(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intSelectIdx As Integer

        intSelectIdx = Me.ListBoxMojiResult.SelectedIndex
        If intSelectIdx < 0 Then Return

        Me.AllKuzushijiSearch(aryRightClickSearch(intSelectIdx))

    End Sub

    ''' <summary>
    ''' Opens one variant window for each UTF-16 unit of the reading, left to right. It stops with
    ''' the limit message at 30 windows; with 29 open, "かな" opens a window for "か" and then shows
    ''' the message. It stops silently after the first character ShowItaijiForm rejects, which has
    ''' already shown its own message.
    ''' </summary>
    Private Sub AllKuzushijiSearch(ByVal strSearchWords As String)

        Dim l As Integer
        For l = 0 To strSearchWords.Length - 1

            If g_ViewFormCount + 1 > 30 Then
                Dim fm As New FormMsgbox
                fm.Text = "注意！"
                fm.Label1.Text = "くずし字、異体字検索結果ウインドウの表示は" & 30 & "個までとなります。"
                fm.mb_OK.Location = New Point(184, 64)
                fm.mb_Cancel.Visible = False
                fm.ShowDialog()
                Exit For
            End If

            If Me.ShowItaijiForm(strSearchWords.Substring(l, 1)) = False Then Return

        Next

    End Sub

    ''' <summary>
    ''' A right-click first selects the item under the pointer; IndexFromPoint gives -1 off the
    ''' items and the selection is then left as it was. The menu is cleared and rebuilt on every
    ''' right-click: one item per character of the reading, a separator, and a last item that runs
    ''' YoureiMenuAllSelect.
    ''' </summary>
    Private Sub ListBoxMojiResult_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBoxMojiResult.MouseDown
        If e.Button = MouseButtons.Right Then

            Dim intSelectIdx As Integer
            Dim intCharIdx As Integer

            intSelectIdx = Me.ListBoxMojiResult.IndexFromPoint(e.X, e.Y)
            If intSelectIdx > -1 Then Me.ListBoxMojiResult.SetSelected(intSelectIdx, True)

            intSelectIdx = Me.ListBoxMojiResult.SelectedIndex
            If intSelectIdx < 0 Then Return

            Me.ContextMenuYourei.MenuItems.Clear()

            Dim strSearchWord As String
            strSearchWord = CType(aryRightClickSearch(intSelectIdx), String)

            For intCharIdx = 0 To strSearchWord.Length - 1

                Me.ContextMenuYourei.MenuItems.Add(strSearchWord.Substring(intCharIdx, 1), _
                                                   AddressOf YoureiMenuSingleSelect)
            Next

            Me.ContextMenuYourei.MenuItems.Add("-")

            Me.ContextMenuYourei.MenuItems.Add("すべて表示", _
                                                AddressOf YoureiMenuAllSelect)

            Dim ptTop As New Point

            ptTop.X = e.X + 12
            ptTop.Y = e.Y + 12
            Me.ContextMenuYourei.Show(Me.ListBoxMojiResult, ptTop)

        End If

    End Sub

    ''' <summary>
    ''' Handles a recognition result in one of two ways. In mode 0 it fills the candidate tiles. In
    ''' any other mode it decodes each candidate code into ListBoxKaisho and returns early.
    ''' </summary>
    Private Sub AxHistoricalCrX1_OnRecognition(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxHistoricalCrX1.OnRecognition

        On Error GoTo ErrExit

        Me.LB_MotojiKouho.Items.Clear()
        Me.KuzushijiViewResult.vsbar.Hide()

        Dim i As Integer
        Dim bytSJIS() As Byte
        Dim strCode As String

        Dim jis As Integer
        Dim k As Integer

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' This view's previous count is taken off before the new count is set, so the check above
        ' 850 counts the new result only once. When the total is over 850, g_ErrorMessage is shown
        ' but the tiles are still filled.
        If Me.AxHistoricalCrX1.RecogMode = 0 Then
            g_Kuzushi_Count -= Me.m_View_Count
            Me.KuzushijiViewResult.Count = Me.AxHistoricalCrX1.CandidateCount
            Me.m_View_Count = Me.KuzushijiViewResult.Count

            If (g_Kuzushi_Count + Me.m_View_Count) > 850 Then
                g_ErrorMessage.ShowDialog()
            End If
        Else

            Me.ListBoxKaisho.Items.Clear()

            For i = 0 To Me.AxHistoricalCrX1.CandidateCount - 1

                ' bytSJIS(2) stays 0 and decodes to an extra character, which Substring(0, 1) drops.
                ReDim bytSJIS(2)

                ' Code(i) is parsed as a decimal integer; text that is not numeric throws and
                ' jumps to ErrExit.
                jis = Integer.Parse(AxHistoricalCrX1.Code(i))
                ' Splits the code into two bytes for code page 932. CByte rounds, so a low byte under
                ' 128 rounds the quotient down; from 128 on, integer division drops the fraction,
                ' e.g. 35999: low byte 159, 35999 \ 256 = 140.
                bytSJIS(1) = jis Mod 256
                If (bytSJIS(1) < 128) Then
                    bytSJIS(0) = CByte(jis / 256)
                Else
                    bytSJIS(0) = CByte(jis \ 256)
                End If

                ' Code page 932 is Shift JIS, the encoding that the two bytes are decoded with.
                Dim myEncoding As Encoding = Encoding.GetEncoding(932)
                Dim strKanji As String = myEncoding.GetString(bytSJIS)
                Me.ListBoxKaisho.Items.Add(strKanji.Substring(0, 1))
            Next

            Cursor.Current = System.Windows.Forms.Cursors.Default
            Return
        End If

        ' The registration menu item and the scrollbar hidden above are enabled or shown only when
        ' there is at least one candidate.
        If KuzushijiViewResult.Count > 0 Then
            Me.MenuItemMainRegist.Enabled = True
            Me.KuzushijiViewResult.vsbar.Show()
        End If

        ' For each candidate, sets its code, dictionary title, up to three source characters and
        ' tooltip, using the values GetMotojiYomiganaData leaves in the local strings.
        For i = 0 To Me.KuzushijiViewResult.Count - 1
            strCode = Me.AxHistoricalCrX1.Code(i)

            Me.KuzushijiViewResult.KuzushijiList(i).KuzushijiCode = strCode
            Me.KuzushijiViewResult.KuzushijiList(i).DictionaryText = GetDictionaryTitle(strCode)

            Dim strMotoji1 As String
            Dim strMotoji2 As String
            Dim strMotoji3 As String
            Dim strTooltip As String
            GetMotojiYomiganaData(strCode, strTooltip, strMotoji1, strMotoji2, strMotoji3)

            Me.KuzushijiViewResult.KuzushijiList(i).Motoji1Text = strMotoji1
            Me.KuzushijiViewResult.KuzushijiList(i).Motoji2Text = strMotoji2
            Me.KuzushijiViewResult.KuzushijiList(i).Motoji3Text = strMotoji3

            Me.KuzushijiViewResult.KuzushijiList(i).KuzushijiToolTip = strTooltip
            Me.KuzushijiViewResult.KuzushijiList(i).ResetToolTip()

            ' LB_MotojiKouho gathers distinct source characters across all candidates. FindString
            ' matches by prefix without case, so a string is skipped when an existing item starts
            ' with it. m_Motoji is set to the last new first source character.
            k = Me.LB_MotojiKouho.FindString(strMotoji1)
            If k = -1 Then
                Me.m_Motoji = strMotoji1
                Me.LB_MotojiKouho.Items.Add(strMotoji1)
            End If

            If strMotoji2 <> "" Then
                k = Me.LB_MotojiKouho.FindString(strMotoji2)
                If k = -1 Then
                    Me.LB_MotojiKouho.Items.Add(strMotoji2)
                End If
            End If

            If strMotoji3 <> "" Then
                k = Me.LB_MotojiKouho.FindString(strMotoji3)
                If k = -1 Then
                    Me.LB_MotojiKouho.Items.Add(strMotoji3)
                End If
            End If

            If CheckRegistListBox(strCode) Then Me.KuzushijiViewResult.KuzushijiList(i).CheckMark = True Else Me.KuzushijiViewResult.KuzushijiList(i).CheckMark = False

            Dim strFile As String

            ' The image path is g_strKuzushiBmpFile, then the first three characters of the code
            ' as a subfolder, then the code with ".dat"; code "12345" gives "…123\12345.dat". A
            ' code shorter than three characters throws and jumps to ErrExit.
            strFile = g_strKuzushiBmpFile & Me.AxHistoricalCrX1.Code(i).Substring(0, 3) & "\" & _
            Me.AxHistoricalCrX1.Code(i) & ".dat"
            Me.KuzushijiViewResult.KuzushijiList(i).KuzushijiImage = DecipherImage(strFile)

        Next


        ' The new count is added back, and g_AddedKuzushiCount records this batch so the error
        ' paths of ShowItaijiForm and ShowRuijiForm can take it off again.
        g_Kuzushi_Count += Me.m_View_Count
        g_AddedKuzushiCount = Me.m_View_Count

        Cursor.Current = System.Windows.Forms.Cursors.Default
        Return

' On error the item being filled is disposed and the rest stay empty; in mode 0 the view's
' count, taken off above, is added back, and the cursor is restored.
ErrExit:
        Me.KuzushijiViewResult.KuzushijiList(i).Dispose()
        If Me.AxHistoricalCrX1.RecogMode = 0 Then g_Kuzushi_Count += Me.m_View_Count
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Draws LB_MotojiKouho items by hand. An invalid index, such as -1 for an empty list, makes
    ''' Items.Item throw, and the handler returns without drawing. Text of up to two characters is
    ''' drawn as a string. Longer text starting with "&lt;IMG " is drawn as a bitmap named with the
    ''' ten characters after the tag.
    ''' </summary>
    Private Sub LB_MotojiKouho_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles LB_MotojiKouho.DrawItem

        Try
            m_Motoji = Me.LB_MotojiKouho.Items.Item(e.Index)
        Catch ex As Exception
            Return
        End Try

        Dim bs As New System.Drawing.SolidBrush(e.ForeColor)

        e.DrawBackground()
        e.DrawFocusRectangle()

        If m_Motoji.Length > 2 Then
            If m_Motoji.Substring(0, 5) = "<IMG " Then
                ' The bitmap folder and size follow ItemHeight: 19 uses folder 18 drawn at 18 px,
                ' 21 uses folder 22 drawn at 20 px, and any other height uses folder 14 at 14 px.
                ' These relative paths resolve against the current directory.
                If Me.LB_MotojiKouho.ItemHeight = 19 Then
                    Using i As New System.IO.FileStream(".\Gaiji\18\IMG" & m_Motoji.Substring(5, 10) & ".bmp", FileMode.Open, FileAccess.Read), img As Image = Image.FromStream(i)
                        e.Graphics.DrawImage(img, New RectangleF(e.Bounds.X + 4, e.Bounds.Y, 18, 18))
                    End Using
                ElseIf Me.LB_MotojiKouho.ItemHeight = 21 Then
                    Using i As New System.IO.FileStream(".\Gaiji\22\IMG" & m_Motoji.Substring(5, 10) & ".bmp", FileMode.Open, FileAccess.Read), img As Image = Image.FromStream(i)
                        e.Graphics.DrawImage(img, New RectangleF(e.Bounds.X + 5, e.Bounds.Y, 20, 20))
                    End Using
                Else
                    Using i As New System.IO.FileStream(".\Gaiji\14\IMG" & m_Motoji.Substring(5, 10) & ".bmp", FileMode.Open, FileAccess.Read), img As Image = Image.FromStream(i)
                        e.Graphics.DrawImage(img, New RectangleF(e.Bounds.X + 3, e.Bounds.Y, 14, 14))
                    End Using
                End If
            End If
        Else
            e.Graphics.DrawString(m_Motoji, e.Font, bs, _
                                  New RectangleF(e.Bounds.X + 2, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
        End If
        bs.Dispose()

    End Sub

    Private Sub KuzushijiViewResult_KuzushijiViewPictureDoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiViewResult.KuzushijiViewPictureDoubleClick


        ' Double-clicking a tile's image opens a similar-shape window for its code;
        ' double-clicking a source-character label opens a variant window for that text.
        Me.ShowRuijiForm(Me.KuzushijiViewResult.KuzushijiList(nNumber).KuzushijiCode)
    End Sub

    Private Sub KuzushijiViewResult_KuzushijiViewMotoji1DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiViewResult.KuzushijiViewMotoji1DoubleClick

        Me.ShowItaijiForm(Me.KuzushijiViewResult.KuzushijiList(nNumber).Motoji1Text)
    End Sub

    Private Sub KuzushijiViewResult_KuzushijiViewMotoji2DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiViewResult.KuzushijiViewMotoji2DoubleClick

        Me.ShowItaijiForm(Me.KuzushijiViewResult.KuzushijiList(nNumber).Motoji2Text)
    End Sub

    Private Sub KuzushijiViewResult_KuzushijiViewMotoji3DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiViewResult.KuzushijiViewMotoji3DoubleClick

        Me.ShowItaijiForm(Me.KuzushijiViewResult.KuzushijiList(nNumber).Motoji3Text)
    End Sub

    ''' <summary>
    ''' Returns True only when a window was shown. The order is: limit check, reserve a slot by
    ''' raising g_ViewFormCount, check for empty text, cut to the first character except for "より",
    ''' ItaiSearchCheck, then ItaiSearch, record, show. Each early return gives the slot back and
    ''' disposes the form. The form is built before On Error is set, so an exception in its
    ''' constructor reaches the caller.
    ''' </summary>
    Public Function ShowItaijiForm(ByVal strSearchWord As String) As Boolean

        Dim objForm As FormItaijiRuiji
        Dim frmMsg As FormMsgbox

        objForm = New FormItaijiRuiji(Me)

        On Error GoTo errFormLoad

        If g_ViewFormCount + 1 > 30 Then
            frmMsg = New FormMsgbox
            frmMsg.Text = "注意！"
            frmMsg.Label1.Text = "くずし字、異体字検索結果ウインドウの表示は" & 30 & "個までとなります。"
            frmMsg.mb_OK.Location = New Point(184, 64)
            frmMsg.mb_Cancel.Visible = False
            frmMsg.ShowDialog()
            objForm.Dispose()
            Return False
        End If

        g_ViewFormCount += 1

        If strSearchWord = "" Then
            g_ViewFormCount -= 1
            objForm.Dispose()
            Return False
        ElseIf strSearchWord <> "より" Then
            strSearchWord = strSearchWord.Substring(0, 1)
        End If

        If objForm.ItaiSearchCheck(strSearchWord) = False Then
            frmMsg = New FormMsgbox
            frmMsg.Text = "検索エラー"
            frmMsg.Label1.Text = "該当するくずし字がありません。"
            frmMsg.mb_OK.Location = New Point(184, 64)
            frmMsg.mb_Cancel.Visible = False
            frmMsg.ShowDialog()

            g_ViewFormCount -= 1
            objForm.Dispose()

            Return False
        End If

        objForm.ItaiSearch(strSearchWord)
        Me.aryItaijiRuijiForm.Add(objForm)

        Me.AddHistorySearch(strSearchWord)

        objForm.ListBoxItaiji.Font = Me.m_Font
        ' Item height is the font size plus 5 pixels, so a size of 14 gives 19.
        objForm.ListBoxItaiji.ItemHeight = Me.m_FontSize + 5

        ' Tag holds the window count at opening time, so the third window open gets 3.
        objForm.Tag = g_ViewFormCount
        objForm.Show()
        objForm.Activate()

        Me.DisposeItaijiRuijiForm()

        Return True

' On a runtime error this removes the last stored window, frees the slot, disposes the form and
' takes off the candidate count added by the last recognition.
errFormLoad:
        Me.aryItaijiRuijiForm.RemoveAt(Me.aryItaijiRuijiForm.Count - 1)
        g_ViewFormCount -= 1
        objForm.Dispose()
        g_Kuzushi_Count -= g_AddedKuzushiCount
        Return False

    End Function

    ''' <summary>
    ''' Opens a similar-shape window for a candidate code with the same 30-window limit and slot
    ''' counting as ShowItaijiForm, but with no pre-check and no history entry. Here On Error is set
    ''' before the form is built, so a constructor failure also runs the handler below.
    ''' </summary>
    Public Sub ShowRuijiForm(ByVal strSearchWord As String)

        Dim objForm As FormItaijiRuiji
        Dim frmMsg As FormMsgbox

        On Error GoTo errFormLoad

        objForm = New FormItaijiRuiji(Me)

        If g_ViewFormCount + 1 > 30 Then
            frmMsg = New FormMsgbox
            frmMsg.Text = "注意！"
            frmMsg.Label1.Text = "くずし字、異体字検索結果ウインドウの表示は" & 30 & "個までとなります。"
            frmMsg.mb_OK.Location = New Point(184, 64)
            frmMsg.mb_Cancel.Visible = False
            frmMsg.ShowDialog()
            objForm.Dispose()
            Return
        End If

        g_ViewFormCount += 1

        objForm.RuijiSearch(strSearchWord)
        Me.aryItaijiRuijiForm.Add(objForm)
        objForm.Tag = g_ViewFormCount
        objForm.Show()
        objForm.Activate()
        Me.DisposeItaijiRuijiForm()

        Return

errFormLoad:
        Me.aryItaijiRuijiForm.RemoveAt(Me.aryItaijiRuijiForm.Count - 1)
        g_ViewFormCount -= 1
        objForm.Dispose()
        g_Kuzushi_Count -= g_AddedKuzushiCount
    End Sub


    Private Sub MenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemExit.Click
        ' Close runs OnClosing, so leaving through the menu asks for the same confirmation.
        Me.Close()
    End Sub

End Class
