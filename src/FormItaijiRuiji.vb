' Shows the results of two kinds of lookup in one window and lets the user move between them. The
' variant search matches a character against the Motoji1 to Motoji3 columns of SourceDict and
' lists related characters from ItaiDict. The similar-character search reads codes from RuijiDict
' for a key code. Both searches fill KuzushijiViewRuiji with one entry per code, holding its
' title, Motoji texts, tooltip, check mark and decoded image. Double-clicking an image starts a
' nested similar search and pushes the previous key onto m_SearchHistory, and Back pops it.
' m_View_Count is added to the shared g_Kuzushi_Count by each search and taken off before each
' rerun, Back and close, so the two stay in step.
Option Explicit On 

Imports System.Data.OleDb
Imports System.IO
Imports System.Reflection


Public Class FormItaijiRuiji

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します
    End Sub

#Region " 変数定義 "
    ''' <summary>
    ''' Set by the FormMain constructor or by RegistMainMenu. Load and Resize skip their main-form
    ''' steps while it is Nothing, but most other handlers use it directly.
    ''' </summary>
    Dim m_formMainMenu As FormMain

    ''' <summary>
    ''' Holds the keys of earlier searches as strings. RuijiSearch pushes the current key before
    ''' replacing it, and ButtonBack_Click pops one. An entry of "" is the key of a window that had
    ''' no search yet, and Back is disabled when one reaches the top.
    ''' </summary>
    Dim m_SearchHistory As New Stack()

    ''' <summary>
    ''' The two icons are read once from this assembly's embedded resources when the form is
    ''' constructed. Each search swaps the window icon between them.
    ''' </summary>
    Dim m_Assembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
    Dim m_iconItaiji As New Icon(m_Assembly.GetManifestResourceStream( _
                                  "eKuzushiDictionary.result.ico"))
    Dim m_iconRuiji As New Icon(m_Assembly.GetManifestResourceStream( _
                                "eKuzushiDictionary.ruiji.ico"))

    ''' <summary>
    ''' Public so other code can tell that this window has gone through OnClosed.
    ''' </summary>
    Public m_bClosed As Boolean = False

    Enum SearchType
        NoSearch = 0
        ItaijiSearch = 1
        RuijiSearch = 2
    End Enum

    Dim m_strSearchKey As String = ""
    ''' <summary>
    ''' The search type and m_strSearchKey tell the radio-button handlers which search to rerun and
    ''' with what key. GetSearchType and GetSearchString expose them.
    ''' </summary>
    Dim m_nSearchType As Integer = SearchType.NoSearch

    ''' <summary>
    ''' Last position with both coordinates positive, restored by the Resize handler.
    ''' </summary>
    Dim m_X As Integer
    Dim m_Y As Integer

    ''' <summary>
    ''' True while a radio button is rerunning the current search, so RuijiSearch does not push the
    ''' unchanged key onto the history. NoHistoryRuijiSearch and the double-click handlers set it
    ''' back to False.
    ''' </summary>
    Dim m_ChangeOrder As Boolean = False
    Dim m_SY As Integer = 0

    ''' <summary>
    ''' Depth of double-click navigation in this window, used as the second index of g_ViewOrder so
    ''' each level keeps its own sort order.
    ''' </summary>
    Dim m_NEST_LEVEL As Integer = 0

    ''' <summary>
    ''' Number of entries in the current result, which is the amount this window has added to
    ''' g_Kuzushi_Count.
    ''' </summary>
    Dim m_View_Count As Integer
#End Region

    ''' <summary>
    ''' Use this constructor when the main form is known; otherwise call RegistMainMenu before any
    ''' handler that uses m_formMainMenu runs.
    ''' </summary>
    Public Sub New(ByRef formMainMenu As FormMain)
        MyBase.New()

        InitializeComponent()

        m_formMainMenu = formMainMenu
    End Sub

    Public Sub RegistMainMenu(ByRef formMainMenu As FormMain)
        m_formMainMenu = formMainMenu
    End Sub

    Private Sub FormItaijiRuiji_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        If g_OS_Type = OS.WinXP Or g_IsThemeActive = False Then
            RadioButtonMoji.FlatStyle = FlatStyle.Standard
            RadioButtonJisho.FlatStyle = FlatStyle.Standard
        End If

        ButtonBack.Enabled = False

        m_NEST_LEVEL = 0

        Me.ListBoxItaiji.DrawMode = DrawMode.OwnerDrawFixed

        If m_formMainMenu Is Nothing = False Then
            Me.Size = m_formMainMenu.m_nowItaijiRuijiWindow

            Dim screen_size As System.Drawing.Size = Screen.PrimaryScreen.Bounds.Size
            Dim window_size As System.Drawing.Size

            ' i cycles 0 to 7 with the number of open result windows, so windows cascade in
            ' 32-pixel steps. With 3 windows open, i = 2 and the window is shifted 64 right and 64
            ' down; with 9 open, i wraps back to 0.
            Dim i As Integer = (m_formMainMenu.aryItaijiRuijiForm.Count - 1) Mod 8
            Dim init_location As Point

            init_location = m_formMainMenu.Location
            If init_location.X > 0 And init_location.Y > 0 Then
                window_size = Me.Size()

                ' The window is placed beside the main form's AxHistoricalCrX1 only if it fits
                ' with 96 pixels to spare horizontally and fits vertically. Example: screen width
                ' 1920, main X 100, window width 600 and control width 800 give
                ' 1920-100-600-800-96 = 324 > 0, so it is placed. Otherwise the default location
                ' stays.
                If screen_size.Width - init_location.X - window_size.Width - m_formMainMenu.AxHistoricalCrX1.Width - 96 > 0 _
                And screen_size.Height - init_location.Y - window_size.Height > 0 Then
                    Dim init_x As Integer

                    init_x = init_location.X + m_formMainMenu.AxHistoricalCrX1.Location.X + m_formMainMenu.AxHistoricalCrX1.Width + (i * 32) + 48
                    init_location = New Point(init_x, init_location.Y + (i * 32))
                    Me.Location = init_location
                End If
            Else
                ' When the main form is at a non-positive coordinate, the stored g_Main_X and
                ' g_Main_Y are used instead, with no fit check.
                Dim init_x As Integer

                init_x = g_Main_X + m_formMainMenu.AxHistoricalCrX1.Location.X + m_formMainMenu.AxHistoricalCrX1.Width + (i * 32) + 48
                init_location = New Point(init_x, g_Main_Y + (i * 32))
                Me.Location = init_location
            End If
        End If
    End Sub

    ''' <summary>
    ''' The base method is not called, so the Closing event is not raised for this form.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Also skips the base call, so the Closed event is not raised. Removes this window's samples
    ''' from the shared count and one window from g_ViewFormCount.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        Me.m_bClosed = True
        m_formMainMenu.DisposeItaijiRuijiForm()

        g_Kuzushi_Count -= m_View_Count
        g_ViewFormCount -= 1
    End Sub

#Region " 異体字/同字検索 "
    ''' <summary>
    ''' Returns True only for a match count from 1 to 10000 inclusive. For example, 0 or 10001 gives
    ''' False.
    ''' </summary>
    Public Function ItaiSearchCheck(ByVal strSearch As String) As Boolean
        Dim oleCm As OleDbCommand
        Dim nItaiLength As Integer
        Dim strSQL As String

        ' 異体字方検索
        strSQL = "SELECT Count(*) FROM SourceDict WHERE Motoji1=? " & _
                 "OR Motoji2=? OR Motoji3=?"
        oleCm = New OleDbCommand(strSQL, g_oleCnSourceDict)
        oleCm.Parameters.AddWithValue("@Motoji1", strSearch)
        oleCm.Parameters.AddWithValue("@Motoji2", strSearch)
        oleCm.Parameters.AddWithValue("@Motoji3", strSearch)
        nItaiLength = CInt(oleCm.ExecuteScalar())

        If nItaiLength <= 0 Or nItaiLength > 10000 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub ItaiSearch(ByVal strSearch As String)
        ' Any failure jumps to ExceptionRoutine. The window stays open with the samples set so
        ' far, so their count is added there too, and closing the window takes both off.
        On Error GoTo ExceptionRoutine

        Me.RadioButtonJisho.Visible = False
        Me.RadioButtonMoji.Visible = False

        ' The key and type are stored first, so a radio-button rerun repeats this same search.
        m_strSearchKey = strSearch
        m_nSearchType = SearchType.ItaijiSearch

        Me.Text = strSearch & " - くずし字検索結果"
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Me.Icon = m_iconItaiji
        Me.ListBoxItaiji.Items.Clear()
        Me.ListBoxItaiji.Enabled = True
        Me.ListBoxItaiji.BackColor = SystemColors.Window

        Dim aryItaiji As New ArrayList()

        Dim lRecordCount As Integer
        Dim lLoopIndex As Integer
        Dim strSQL As String
        Dim strCode As String
        Dim strImageFile As String

        Dim oleCm As OleDbCommand
        Dim oleCmDetail As OleDbCommand

        Dim oleDr As OleDbDataReader
        Dim oleDrDetail As OleDbDataReader

        'SQL文を設定します

        strSQL = "SELECT Count(*) FROM SourceDict WHERE Motoji1=?" & _
                " OR Motoji2=? OR Motoji3=?"
        oleCm = New OleDbCommand(strSQL, g_oleCnSourceDict)
        oleCm.Parameters.AddWithValue("@Motoji1", strSearch)
        oleCm.Parameters.AddWithValue("@Motoji2", strSearch)
        oleCm.Parameters.AddWithValue("@Motoji3", strSearch)
        ' A zero count leaves the method before the view, the count or the cursor is touched.
        lRecordCount = CInt(oleCm.ExecuteScalar())

        If lRecordCount < 1 Then
            Exit Sub
        End If

        ' 異体字方検索
        strSQL = "SELECT Code FROM SourceDict" & _
                 " WHERE Motoji1=? OR Motoji2=? OR Motoji3=? "

        ' The variant list is always ordered by code, whichever sort radio button is set; the
        ' radio buttons are hidden for this search anyway.
        strSQL += "ORDER BY CODE"

        'コマンドオブジェクトの生成
        oleCm = New OleDbCommand(strSQL, g_oleCnSourceDict)
        oleCm.Parameters.AddWithValue("@Motoji1", strSearch)
        oleCm.Parameters.AddWithValue("@Motoji2", strSearch)
        oleCm.Parameters.AddWithValue("@Motoji3", strSearch)

        'データリーダーオブジェクトの生成
        oleDr = oleCm.ExecuteReader()

        'レコードが終了になるまで繰り返す
        While oleDr.Read()
            aryItaiji.Add(oleDr.GetString(0))
        End While

        'データリーダーの終了
        oleDr.Close()

        Dim strMotoji1 As String
        Dim strMotoji2 As String
        Dim strMotoji3 As String
        Dim strToolTip As String

        KuzushijiViewRuiji.KuzushijiControlBackColor = KuzushijiComponent.KuzushijiView.eKuzushijiControlBackColor.eKuzushijiView
        ' Setting Count sizes the view before entries 0 to Count-1 are filled below.
        KuzushijiViewRuiji.Count = aryItaiji.Count()

        m_View_Count = aryItaiji.Count

        ' The warning shows when the new total would pass 850 samples, but loading still goes on
        ' after the dialog closes.
        If g_Kuzushi_Count + m_View_Count > 850 Then
            g_ErrorMessage.ShowDialog()
        End If

        LabelSearchResult.Text = "検索結果は " & aryItaiji.Count.ToString() & " 件です"

        For lLoopIndex = 0 To aryItaiji.Count - 1
            strCode = aryItaiji(lLoopIndex)

            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).KuzushijiCode = strCode
            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).DictionaryText = GetDictionaryTitle(strCode)

            Call GetMotojiYomiganaData(strCode, strToolTip, strMotoji1, strMotoji2, strMotoji3)

            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).Motoji1Text = strMotoji1
            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).Motoji2Text = strMotoji2
            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).Motoji3Text = strMotoji3

            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).KuzushijiToolTip = strToolTip
            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).ResetToolTip()

            If CheckRegistListBox(strCode) Then
                KuzushijiViewRuiji.KuzushijiList(lLoopIndex).CheckMark = True
            Else
                KuzushijiViewRuiji.KuzushijiList(lLoopIndex).CheckMark = False
            End If

            ' Image files sit in a folder named by the first three characters of the code. Code
            ' "ABC1234" maps to g_strKuzushiBmpFile & "ABC\ABC1234.dat". A code shorter than three
            ' characters throws and jumps to ExceptionRoutine.
            strImageFile = g_strKuzushiBmpFile & strCode.Substring(0, 3) & "\" & strCode & ".dat"
            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).KuzushijiImage = DecipherImage(strImageFile)
        Next lLoopIndex

        KuzushijiViewRuiji.doForceResize()

        aryItaiji.Clear()

        ' The related-character list comes from the separate ItaiDict connection, in its Sequence
        ' order, and is added to ListBoxItaiji.
        strSQL = "SELECT Itaiji FROM ItaiDict WHERE Key=?" & _
                 " ORDER BY Sequence"
        oleCmDetail = New OleDbCommand(strSQL, g_oleCnItaiDict)
        oleCmDetail.Parameters.AddWithValue("@Key", strSearch)
        oleDrDetail = oleCmDetail.ExecuteReader()

        While oleDrDetail.Read()
            ListBoxItaiji.Items.Add(oleDrDetail.GetString(0))
        End While

        oleDrDetail.Close()

        ' The count is added only once every step has succeeded. g_AddedKuzushiCount records the
        ' size of this latest addition.
        g_Kuzushi_Count += m_View_Count
        g_AddedKuzushiCount = m_View_Count

        Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

ExceptionRoutine:
        g_Kuzushi_Count += m_View_Count
        g_ErrorMessage.ShowDialog()
    End Sub
#End Region

#Region " 類似文字 "
    ''' <summary>
    ''' Records the key in the main form's history. It then pushes the key being replaced, unless
    ''' this is a sort-order rerun.
    ''' </summary>
    Public Sub RuijiSearch(ByVal strSearch As String)
        Me.m_formMainMenu.AddHistorySearch(strSearch)

        If Me.m_ChangeOrder = False Then
            m_SearchHistory.Push(GetSearchString())
        End If

        NoHistoryRuijiSearch(strSearch)
    End Sub

    Private Sub NoHistoryRuijiSearch(ByVal strSearch As String)
        ' A Tag of Nothing converts to 0, so a fresh window gets row 1 of g_ViewOrder and keeps it
        ' for every later search.
        If CType(Me.Tag, Integer) = 0 Then
            Me.Tag = 1
        End If

        Me.RadioButtonJisho.Visible = True
        Me.RadioButtonMoji.Visible = True
        Me.Icon = m_iconRuiji
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim aryRuiji As ArrayList

        Dim lLoopIndex As Integer
        Dim strCode As String
        Dim strImageFile As String

        Dim oleCm As OleDbCommand
        Dim oleDr As OleDbDataReader
        Dim strSQL As String

        m_strSearchKey = strSearch
        m_nSearchType = SearchType.RuijiSearch

        Me.ListBoxItaiji.Items.Clear()
        Me.ListBoxItaiji.Enabled = False
        Me.ListBoxItaiji.BackColor = SystemColors.Control

        Me.Text = GetDictionaryTitle(strSearch) & " - 類似文字検索結果"

        m_ChangeOrder = False

        'SQL文を設定します
        strSQL = "SELECT Code FROM RuijiDict WHERE Key=? "
        ' True sorts by the whole code. False sorts by MID(CODE,4,4), which is characters 4 to 7
        ' counting from 1; for example "ABC1234XYZ" sorts by "1234".
        If g_ViewOrder(CType(Me.Tag, Integer), m_NEST_LEVEL) = True Then
            strSQL += "ORDER BY CODE"
        Else
            strSQL += "ORDER BY MID(CODE,4,4)"
        End If

        'コマンドオブジェクトの生成
        oleCm = New OleDbCommand(strSQL, g_oleCnRuijiDict)
        oleCm.Parameters.AddWithValue("@Key", strSearch)

        'データリーダーオブジェクトの生成
        oleDr = oleCm.ExecuteReader()

        aryRuiji = New ArrayList()
        'レコードが終了になるまで繰り返す
        While oleDr.Read()
            aryRuiji.Add(oleDr.GetString(0))
        End While

        m_View_Count = aryRuiji.Count()

        ' Unlike ItaiSearch, the count is added before the entries are filled, and the 850 warning
        ' checks the total that already includes it.
        g_Kuzushi_Count += m_View_Count
        If g_Kuzushi_Count > 850 Then
            g_ErrorMessage.ShowDialog()
        End If

        Me.KuzushijiViewRuiji.KuzushijiControlBackColor = KuzushijiComponent.KuzushijiView.eKuzushijiControlBackColor.eHistoricalView
        Me.KuzushijiViewRuiji.Count = aryRuiji.Count()

        Me.LabelSearchResult.Text = "検索結果は" & aryRuiji.Count & "件です"

        Dim strMotoji1 As String
        Dim strMotoji2 As String
        Dim strMotoji3 As String
        Dim strToolTip As String

        For lLoopIndex = 0 To aryRuiji.Count - 1
            strCode = aryRuiji(lLoopIndex)

            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).KuzushijiCode = strCode
            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).DictionaryText = GetDictionaryTitle(strCode)

            Call GetMotojiYomiganaData(strCode, strToolTip, strMotoji1, strMotoji2, strMotoji3)

            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).Motoji1Text = strMotoji1
            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).Motoji2Text = strMotoji2
            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).Motoji3Text = strMotoji3

            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).KuzushijiToolTip = strToolTip
            KuzushijiViewRuiji.KuzushijiList(lLoopIndex).ResetToolTip()

            If CheckRegistListBox(strCode) Then
                KuzushijiViewRuiji.KuzushijiList(lLoopIndex).CheckMark = True
            Else
                KuzushijiViewRuiji.KuzushijiList(lLoopIndex).CheckMark = False
            End If

            ' A missing or unreadable image file is ignored here, so the remaining entries still
            ' load.
            Try
                strImageFile = g_strKuzushiBmpFile & strCode.Substring(0, 3) & "\" & strCode & ".dat"
                KuzushijiViewRuiji.KuzushijiList(lLoopIndex).KuzushijiImage = DecipherImage(strImageFile)
            Catch ex As System.Exception
            End Try

        Next lLoopIndex

        aryRuiji.Clear()
        ' The reader stays open through the loop and is closed only after all entries are filled.
        oleDr.Close()

        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Goes one level deeper with the clicked code. The current count is removed first because
    ''' RuijiSearch adds the new one. The new level starts in the by-position order. Checking
    ''' RadioButtonMoji afterwards can raise its CheckedChanged, which reruns the new search without
    ''' a history push.
    ''' </summary>
    Private Sub KuzushijiViewRuiji_KuzushijiViewPictureDoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiViewRuiji.KuzushijiViewPictureDoubleClick
        Me.ButtonBack.Enabled = True
        g_Kuzushi_Count -= m_View_Count
        m_NEST_LEVEL += 1
        g_ViewOrder(CType(Me.Tag, Integer), m_NEST_LEVEL) = False
        Me.m_ChangeOrder = False
        RuijiSearch(Me.KuzushijiViewRuiji.KuzushijiList(nNumber).KuzushijiCode)
        Me.RadioButtonMoji.Checked = True
        Me.m_formMainMenu.DisposeItaijiRuijiForm()
    End Sub
#End Region

    Private Sub ListBoxItaiji_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxItaiji.DoubleClick
        Dim nSelectIndex As Integer

        nSelectIndex = ListBoxItaiji.SelectedIndex()

        ' SelectedIndex is -1 when nothing is selected, and then no window is opened.
        If nSelectIndex >= 0 Then
            Me.m_formMainMenu.ShowItaijiForm(CType(Me.ListBoxItaiji.SelectedItem, String))
        End If
    End Sub

    ''' <summary>
    ''' Opens a variant search for this entry's Motoji text through the main form. The same pattern
    ''' follows for Motoji2 and Motoji3.
    ''' </summary>
    Private Sub KuzushijiViewRuiji_KuzushijiViewMotoji1DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiViewRuiji.KuzushijiViewMotoji1DoubleClick
        Me.m_formMainMenu.ShowItaijiForm(Me.KuzushijiViewRuiji.KuzushijiList(nNumber).Motoji1Text)
        Me.m_ChangeOrder = False
    End Sub

    Private Sub KuzushijiViewRuiji_KuzushijiViewMotoji2DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiViewRuiji.KuzushijiViewMotoji2DoubleClick
        Me.m_formMainMenu.ShowItaijiForm(Me.KuzushijiViewRuiji.KuzushijiList(nNumber).Motoji2Text)
        Me.m_ChangeOrder = False
    End Sub

    Private Sub KuzushijiViewRuiji_KuzushijiViewMotoji3DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiViewRuiji.KuzushijiViewMotoji3DoubleClick
        Me.m_formMainMenu.ShowItaijiForm(Me.KuzushijiViewRuiji.KuzushijiList(nNumber).Motoji3Text)
        Me.m_ChangeOrder = False
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both the button being cleared and the one being set, so only the
    ''' newly checked button reruns. Dictionary order stores True in g_ViewOrder, which means ORDER
    ''' BY CODE in NoHistoryRuijiSearch.
    ''' </summary>
    Private Sub RadioButtonJisho_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonJisho.CheckedChanged
        Me.m_ChangeOrder = True

        If RadioButtonJisho.Checked Then
            g_ViewOrder(CType(Me.Tag, Integer), m_NEST_LEVEL) = True
            ' The rerun adds its count again, so the current one is taken off first.
            g_Kuzushi_Count -= m_View_Count
            Select Case m_nSearchType
                Case SearchType.ItaijiSearch
                    Me.ItaiSearch(m_strSearchKey)
                Case SearchType.RuijiSearch
                    Me.RuijiSearch(m_strSearchKey)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Character order stores False, which makes NoHistoryRuijiSearch sort by MID(CODE,4,4).
    ''' </summary>
    Private Sub RadioButtonMoji_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMoji.CheckedChanged
        Me.m_ChangeOrder = True

        If RadioButtonMoji.Checked Then
            g_ViewOrder(CType(Me.Tag, Integer), m_NEST_LEVEL) = False
            ' The rerun adds its count again, so the current one is taken off first.
            g_Kuzushi_Count -= m_View_Count
            Select Case m_nSearchType
                Case SearchType.ItaijiSearch
                    Me.ItaiSearch(m_strSearchKey)
                Case SearchType.RuijiSearch
                    Me.RuijiSearch(m_strSearchKey)
            End Select
        End If
    End Sub

    Private Sub KuzushijiViewRuiji_KuzushijiViewFormMouseDown(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KuzushijiViewRuiji.KuzushijiViewFormMouseDown
        Dim new_x, new_y As Integer

        KuzushijiViewRuiji.Focus()

        ' The menu point is the mouse position plus a fixed offset for the sub-control that was
        ' clicked, taken relative to the whole entry. Example: a right-click at (10, 5) on
        ' LabelMotoji2 shows the menu at (18, 117).
        If e.Button = MouseButtons.Right Then
            Select Case CType(sender, Control).Name()
                Case "LabelDictionary"
                    new_x = e.X + 8
                    new_y = e.Y + 8
                Case "PictureBoxKuzushiji"
                    new_x = e.X + 8
                    new_y = e.Y + 24
                Case "LabelMotoji1"
                    new_x = e.X + 8
                    new_y = e.Y + 96
                Case "LabelMotoji2"
                    new_x = e.X + 8
                    new_y = e.Y + 112
                Case "LabelMotoji3"
                    new_x = e.X + 8
                    new_y = e.Y + 128
                Case Else
                    new_x = e.X
                    new_y = e.Y
            End Select

            ContextMenuKuzushijiView.Show(KuzushijiViewRuiji.KuzushijiList(nNumber), New Point(new_x, new_y))
        End If
    End Sub

#Region " Public 関数 "
    Public Function GetSearchType() As Integer
        Return m_nSearchType
    End Function

    ''' <summary>
    ''' RuijiSearch uses this to push the current key before it is replaced.
    ''' </summary>
    Public Function GetSearchString() As String
        Return m_strSearchKey
    End Function
#End Region

    ''' <summary>
    ''' Undoes one level: the depth goes down and this result's count is removed before the popped
    ''' search adds its own.
    ''' </summary>
    Private Sub ButtonBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBack.Click
        m_NEST_LEVEL -= 1
        g_Kuzushi_Count -= m_View_Count

        Try
            Dim strSearch As String
            strSearch = CStr(Me.m_SearchHistory.Pop())

            ' Keys of exactly 10 characters are treated as similar-search codes, and any other key
            ' as a variant search. Setting the radio button can first rerun the current key
            ' through CheckedChanged; NoHistoryRuijiSearch then loads the popped key without
            ' pushing it again.
            If strSearch.Length = 10 Then
                If g_ViewOrder(Me.Tag, m_NEST_LEVEL) Then
                    Me.RadioButtonJisho.Checked = True
                Else
                    Me.RadioButtonMoji.Checked = True
                End If

                NoHistoryRuijiSearch(strSearch)
            Else
                ItaiSearch(strSearch)
            End If

            ' Back stays enabled only while older keys remain and the next one is not the "" of a
            ' window that had no search.
            If m_SearchHistory.Count > 0 Then
                If CStr(Me.m_SearchHistory.Peek()) = "" Then
                    ButtonBack.Enabled = False
                End If
            Else
                ButtonBack.Enabled = False
            End If

        Catch
            ButtonBack.Enabled = False
        End Try

        Me.m_formMainMenu.DisposeItaijiRuijiForm()
    End Sub

    Private Sub ListBoxItaiji_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBoxItaiji.DrawItem
        Dim strItaiji As String
        Dim sb As SolidBrush

        ' An empty list draws with e.Index = -1, and that lookup throws, so nothing is drawn.
        Try
            strItaiji = CStr(ListBoxItaiji.Items(e.Index))
        Catch ex As System.Exception
            Return
        End Try

        e.DrawBackground()
        e.DrawFocusRectangle()

        sb = New SolidBrush(e.ForeColor)

        If strItaiji.Length > 1 Then
            Try
                ' Items starting with "<IMG " are drawn from the bitmap .\Gaiji\<size>\IMG plus
                ' the next 10 characters plus .bmp. The size folder follows the item height: 19
                ' uses 18, 21 uses 22, and any other height uses 14. Using closes the file and
                ' image each time.
                If strItaiji.Substring(0, 5) = "<IMG " Then
                    If ListBoxItaiji.ItemHeight = 19 Then
                        Using GaijiFile As FileStream = New FileStream(".\Gaiji\18\IMG" & strItaiji.Substring(5, 10) _
                                                                        & ".bmp", FileMode.Open, FileAccess.Read), GaijiImage As Image = Image.FromStream(GaijiFile)
                            e.Graphics.DrawImage(GaijiImage, New RectangleF( _
                                            e.Bounds.X + 4, e.Bounds.Y, 18, 18))
                        End Using
                    ElseIf ListBoxItaiji.ItemHeight = 21 Then
                        Using GaijiFile As FileStream = New FileStream(".\Gaiji\22\IMG" & strItaiji.Substring(5, 10) _
                                                                        & ".bmp", FileMode.Open, FileAccess.Read), GaijiImage As Image = Image.FromStream(GaijiFile)
                            e.Graphics.DrawImage(GaijiImage, New RectangleF( _
                                            e.Bounds.X + 5, e.Bounds.Y, 20, 20))
                        End Using
                    Else
                        Using GaijiFile As FileStream = New FileStream(".\Gaiji\14\IMG" & strItaiji.Substring(5, 10) _
                                                                        & ".bmp", FileMode.Open, FileAccess.Read), GaijiImage As Image = Image.FromStream(GaijiFile)
                            e.Graphics.DrawImage(GaijiImage, New RectangleF( _
                                            e.Bounds.X + 3, e.Bounds.Y, 14, 14))
                        End Using
                    End If
                End If
            Catch ex As System.Exception
                e.Graphics.DrawString(strItaiji, e.Font, sb, _
                                        New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            End Try
        Else
            e.Graphics.DrawString(strItaiji, e.Font, sb, _
                                    New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
        End If
        sb.Dispose()
    End Sub

    Private Sub MenuItemContextRegist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemContextRegist.Click
        ' The check mark is set only when the main form reports that the code was added.
        If m_formMainMenu.AddListBox(KuzushijiViewRuiji.KuzushijiList(KuzushijiViewRuiji.SelectControl).KuzushijiCode) Then
            KuzushijiViewRuiji.KuzushijiList(KuzushijiViewRuiji.SelectControl).CheckMark = True
        End If
    End Sub

    Private Sub MenuItemContextDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemContextDelete.Click
        Dim bRet As Boolean = False

        ' Only checked entries are sent for deletion; for an unchecked one, a message box with its
        ' Cancel button hidden and OK moved is shown instead.
        If KuzushijiViewRuiji.KuzushijiList(KuzushijiViewRuiji.SelectControl).CheckMark Then
            bRet = m_formMainMenu.DeleteListBox(KuzushijiViewRuiji.KuzushijiList(KuzushijiViewRuiji.SelectControl).KuzushijiCode)

            If bRet Then
                KuzushijiViewRuiji.KuzushijiList(KuzushijiViewRuiji.SelectControl).CheckMark = False
            End If
        Else
            Dim msgbox As New FormMsgbox

            msgbox.Text = "削除確認"
            msgbox.Label1.Text = "未登録のため削除できません。"
            msgbox.mb_OK.Location = New System.drawing.Point(184, 64)
            msgbox.mb_Cancel.Visible = False

            Call msgbox.ShowDialog()
        End If
    End Sub

    Private Sub MenuItemContextAllDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemContextAllDelete.Click
        Dim bRet As Boolean = False
        Dim n As Integer

        ' The marks are cleared only if the main form reports success. redrawallcontrols then
        ' rebuilds every mark from the registry and repaints.
        bRet = m_formMainMenu.AllDeleteListBox()

        If bRet Then
            For n = 0 To KuzushijiViewRuiji.Count - 1
                KuzushijiViewRuiji.KuzushijiList(n).CheckMark = False
            Next
        End If

        redrawallcontrols()
    End Sub

    Private Sub MenuItemContextShowListbox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemContextShowListbox.Click
        m_formMainMenu.ShowListBox()
    End Sub

    Private Sub FormItaijiRuiji_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The position is saved only when the window is larger than 160 by 31. Positions with both
        ' coordinates between -9 and -1 are not saved.
        If Me.Size.Width > 160 And Me.Size.Height > 31 Then
            If (Me.Location.X < 0 And Me.Location.X > -10 _
            And Me.Location.Y < 0 And Me.Location.Y > -10) = False Then
                m_X = Me.Location.X
                m_Y = Me.Location.Y

                If m_formMainMenu Is Nothing = False Then
                    m_formMainMenu.m_nowItaijiRuijiWindow = Me.Size()
                End If
            End If
        End If

        ' A non-positive stored coordinate is replaced by 10. For example, m_X = 0 and m_Y = 200
        ' restore to (10, 200).
        If m_X > 0 Then
            If m_Y > 0 Then
                Me.Location = New Point(m_X, m_Y)
            Else
                Me.Location = New Point(m_X, 10)
            End If
        ElseIf m_Y > 0 Then
            Me.Location = New Point(10, m_Y)
        Else
            Me.Location = New Point(10, 10)
        End If

        BackPanel.Location = New Point(55, 9)
        Me.BackPanel1.Location = New Point(55, 40)
        ' Panels are 70 pixels narrower than the form, or 80 on Vista. The result panel is also
        ' 100 pixels shorter than the form.
        If g_OS_Type <> OS.WinVista Then
            BackPanel.Size = New Size(Me.Size.Width - 70, 29)
            BackPanel1.Size = New Size(Me.Size.Width - 70, Me.Size.Height - 100)
        Else
            BackPanel.Size = New Size(Me.Size.Width - 80, 29)
            BackPanel1.Size = New Size(Me.Size.Width - 80, Me.Size.Height - 100)
        End If

        Me.KuzushijiViewRuiji.Location = New Point(0, 0)
        Me.KuzushijiViewRuiji.Size = New Size(Me.BackPanel1.Size.Width - 5, Me.BackPanel1.Size.Height - 5)

        Me.ListBoxItaiji.Size = New Size(Me.Label2.Width, Me.BackPanel1.Height)
    End Sub

    Private Sub FormItaijiRuiji_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
        ' Only positions with both coordinates positive are remembered.
        If Me.Location.X > 0 And Me.Location.Y > 0 Then
            m_X = Me.Location.X
            m_Y = Me.Location.Y
        End If
    End Sub

    Sub redrawallcontrols()
        Dim k As Integer

        ' Check marks are read again from the registered list for indexes 0 to GetUpperBound(0)-1,
        ' and then the whole view is repainted.
        For k = 0 To KuzushijiViewRuiji.KuzushijiList.GetUpperBound(0) - 1
            If CheckRegistListBox(KuzushijiViewRuiji.KuzushijiList(k).m_strKuzushijiCode) Then
                KuzushijiViewRuiji.KuzushijiList(k).CheckMark = True
            Else
                KuzushijiViewRuiji.KuzushijiList(k).CheckMark = False
            End If
        Next

        Me.KuzushijiViewRuiji.doForceRedraw()
    End Sub
End Class
