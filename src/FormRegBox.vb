' Shows the user's saved list of character entries in a resizable window and keeps that list in
' step with the UserDict table through the shared OLE DB connection. LoadUserDict is the single
' path that rebuilds every row of RegBoxView from the table. Inserting, deleting, re-sorting and
' memo saving each change the table or the sort field and then reload. m_CheckBoxStatus and
' m_KuzushijiCode hold each row's tick keyed by code, so ticks survive a reload. The shared
' g_Kuzushi_Count rises and falls with each change, and printing pages through ticked rows using
' m_nPrintPos.
Option Strict Off
Option Explicit On

Public Class FormRegBox
    ''' <summary>
    ''' Main window used to redraw other windows and to open the detail forms. The parameterless
    ''' constructor leaves it Nothing, so RegistMainMenu must run before any delete, view or
    ''' double-click action.
    ''' </summary>
    Private m_formMainMenu As FormMain


    ''' <summary>
    ''' Scroll offset of RegBoxView captured in WndProc, with X forced to 0 and Y made positive.
    ''' </summary>
    Private m_posViewScroll As Point
    ''' <summary>
    ''' Set to True by the Resize handler. While it is False, WndProc records the scroll position
    ''' for each message.
    ''' </summary>
    Private m_Resize As Boolean

    ''' <summary>
    ''' The sort order of the list; LoadUserDict picks its ORDER BY clause by it.
    ''' </summary>
    Private Enum SortType As Integer
        RegDateASC = 0
        RegDateDESC = 1
        KuzushijiASC = 2
        KuzushijiDESC = 3
        Memo1ASC = 4
        Memo1DESC = 5
        Memo2ASC = 6
        Memo2DESC = 7
    End Enum

    ''' <summary>
    ''' Current sort, one of the SortType values. Each column button sets it, and it picks the ORDER
    ''' BY clause. The list starts ascending by registration date.
    ''' </summary>
    Private m_nSortType As Integer = SortType.RegDateASC
    ''' <summary>
    ''' Last direction chosen for each column (True means ascending). A column remembers its own
    ''' direction when another column is picked in between.
    ''' </summary>
    Private m_bRegDateSort As Boolean = True
    Private m_bKuzushijiSort As Boolean = True
    Private m_bMemo1Sort As Boolean = True
    Private m_bMemo2Sort As Boolean = True

    ''' <summary>
    ''' Parallel arrays indexed by row: the tick state and the code of that row at the last
    ''' snapshot. Each has 101 slots (0 to 100), covering the 100-row limit in InsertUserDic.
    ''' LoadUserDict matches them by code, not by index.
    ''' </summary>
    Private m_CheckBoxStatus(100) As Boolean
    Private m_KuzushijiCode(100) As String

    Private m_nCurrentPage As Integer = 0
    ''' <summary>
    ''' Index of the next row PrintPage starts from. It carries over between pages of one print job
    ''' and goes back to 0 after the last page.
    ''' </summary>
    Private m_nPrintPos As Integer = 0

#Region "録字箱コンストラクタ"
    Public Sub New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Usual constructor. It stores the main window needed by the delete, view and double-click
    ''' actions.
    ''' </summary>
    Public Sub New(ByRef formMainMenu As FormMain)

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        m_formMainMenu = formMainMenu
    End Sub

    ''' <summary>
    ''' Attaches the main window after construction, for instances built with the parameterless
    ''' constructor.
    ''' </summary>
    Public Sub RegistMainMenu(ByRef formMainMenu As FormMain)
        m_formMainMenu = formMainMenu
    End Sub

#End Region


    Private Sub FormRegBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Double buffering with all painting done in WM_PAINT, plus a redraw on every resize, to
        ' cut flicker while the row list is redrawn.
        Me.SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, True)
        Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, True)
        Me.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw, True)

        ' Restores the size and position saved by the Closing handler, so the window reopens where
        ' it was left.
        Me.Location = g_nowListBoxLoc
        Me.Size = g_nowListBoxSize

        ' Starts with the date picker disabled. A memo click turns it on again and saving turns it
        ' off.
        Me.AllEnable(False)

        ' Make the sort display
        Me.ChangeSortButton()

        ' Load the list box data
        Me.LoadUserDict()

        ' Adds this window's rows to the shared running count. Closing subtracts the same amount,
        ' so the total follows the rows of windows that are open. The dialog appears whenever the
        ' total goes above 850.
        g_Kuzushi_Count += Me.RegBoxView.Count
        If g_Kuzushi_Count > 850 Then
            g_ErrorMessage.ShowDialog()
        End If

        ' Clears the snapshot slots 0 to 99. This runs after LoadUserDict, so the first load
        ' restores no ticks.
        For i As Integer = 0 To 99
            Me.m_CheckBoxStatus(i) = False
            Me.m_KuzushijiCode(i) = ""
        Next
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form only hides, so the same instance and its data can be shown
    ''' again. Its rows leave the shared count, and its size and location are kept for the next
    ''' Load.
    ''' </summary>
    Private Sub FormRegBox_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        g_Kuzushi_Count -= Me.RegBoxView.Count
        g_nowListBoxSize = New Size(Me.Width, Me.Height)
        g_nowListBoxLoc = New Point(Me.Location.X, Me.Location.Y)

        e.Cancel = True
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Turns on the ten list buttons. DisableButton turns off the same ten.
    ''' </summary>
    Private Sub EnableButton()
        Me.ButtonRegDate.Enabled = True
        Me.ButtonKuzushiji.Enabled = True
        Me.ButtonMemo1.Enabled = True
        Me.ButtonMemo2.Enabled = True
        Me.ButtonAllSelect.Enabled = True
        Me.ButtonAllClear.Enabled = True
        Me.ButtonPrint.Enabled = True
        Me.ButtonDelete.Enabled = True
        Me.ButtonView.Enabled = True
        Me.ButtonSave.Enabled = True


    End Sub

    Private Sub DisableButton()
        Me.ButtonRegDate.Enabled = False
        Me.ButtonKuzushiji.Enabled = False
        Me.ButtonMemo1.Enabled = False
        Me.ButtonMemo2.Enabled = False
        Me.ButtonAllSelect.Enabled = False
        Me.ButtonAllClear.Enabled = False
        Me.ButtonPrint.Enabled = False
        Me.ButtonDelete.Enabled = False
        Me.ButtonView.Enabled = False
        Me.ButtonSave.Enabled = False

    End Sub


    ''' <summary>
    ''' Only text drops are accepted. Any other format shows the no-drop cursor, and no DragDrop
    ''' follows for it.
    ''' </summary>
    Private Sub FormRegBox_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        If (e.Data.GetDataPresent(DataFormats.Text)) Then
            e.Effect = System.Windows.Forms.DragDropEffects.All
        Else
            e.Effect = System.Windows.Forms.DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Drops on the form itself and drops on RegBoxView (next handler) both pass the text to the
    ''' same check-and-insert step.
    ''' </summary>
    Private Sub FormRegBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop

        Dim strDropData As String


        strDropData = CStr(e.Data.GetData(DataFormats.Text))
        Me.InsertDragDropData(strDropData)


    End Sub

    Private Sub RegBoxView_RegViewDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles RegBoxView.RegViewDragDrop
        Dim strDropData As String


        strDropData = CStr(e.Data.GetData(DataFormats.Text))
        Me.InsertDragDropData(strDropData)


    End Sub

    ''' <summary>
    ''' Returns True only for a non-empty string whose every character matches [0-9]. For example,
    ''' "0123456789" gives True, while "01234a" and "" give False.
    ''' </summary>
    Private Function IsDigit(ByVal Value As String) As Boolean
        If Len(Value) = 0 Then
            IsDigit = False
            Exit Function
        End If

        ' Mid is 1-based, so i runs from 1 to the length. Exit Function on the first non-digit
        ' leaves the result at its default of False.
        For i As Integer = 1 To Len(Value)
            If Not (Mid(Value, i, 1) Like "[0-9]") Then
                Exit Function
            End If
        Next
        IsDigit = True
    End Function

    Private Sub InsertDragDropData(ByVal strDropData As String)
        Dim formError As FormMsgbox

        ' A valid drop is exactly 10 characters, all digits. "12345" or "012345678X" show the
        ' error dialog, and nothing is written.
        If (strDropData.Length <> 10) Or IsDigit(strDropData) = False Then
            formError = New FormMsgbox
            formError.Text = "ドラッグアンドドロップエラー"
            formError.Label1.Text = "くずし字データではありません"
            formError.mb_OK.Location = New System.Drawing.Point(184, 64)
            formError.mb_Cancel.Visible = False
            formError.ShowDialog()
        Else
            ' Focus moves to the list first, then the code is inserted, which reloads the rows and
            ' selects the new one.
            Me.RegBoxView.Focus()
            Me.InsertUserDic(strDropData)
        End If
    End Sub

    ''' <summary>
    ''' Lays out the list and buttons from the form size. Width is held at 700 or more, except when
    ''' the form is below 170 wide and 40 high. In that case the layout is left as it is.
    ''' </summary>
    Private Sub FormRegBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim pictureSizeX As Integer
        Dim SpaceSizeX As Integer

        m_Resize = True

        If Me.Size.Width < 700 Then
            If Me.Size.Width < 170 And Me.Size.Height < 40 Then
                Return
            Else
                ' Setting Size here raises Resize again with width 700, and that call does the
                ' layout.
                Me.Size = New Size(700, Me.Size.Height)
            End If
        End If

        ' The list fills the form less 25 px of width and 120 px of height, which leaves the
        ' bottom strip for the button row.
        Me.RegBoxView.Size = New Size(Me.Size.Width - 25, Me.Size.Height - 120)

        'SelectBoxの位置。サイズ変更
        pictureSizeX = Me.RegBoxView.Width - Me.ButtonRegDate.Width - Me.ButtonKuzushiji.Width - 26
        ' The space left after the date and character headers is split between the two memo
        ' headers. CInt rounds half to even. With both fixed headers 100 wide on a 775-wide list,
        ' pictureSizeX is 549, and SpaceSizeX is CInt(274.5)+3 = 277 off Vista. Memo2 is then
        ' 549-277+8 = 280 wide.
        If g_OS_Type <> OS.WinVista Then
            SpaceSizeX = CInt(pictureSizeX / 2) + 3
            ButtonMemo1.Width = SpaceSizeX
            ButtonMemo2.Width = pictureSizeX - SpaceSizeX + 8
        Else
            SpaceSizeX = CInt(pictureSizeX / 2) + 5
            ButtonMemo1.Width = SpaceSizeX
            ButtonMemo2.Width = pictureSizeX - SpaceSizeX + 8
        End If
        ' Memo2 starts right after the other three headers plus an 8 px gap, so it stays aligned
        ' whatever width Memo1 took.
        Me.ButtonMemo2.Location = New Point(Me.ButtonRegDate.Width + Me.ButtonKuzushiji.Width + SpaceSizeX + 8, Me.ButtonMemo2.Location.Y)

        ' The six bottom buttons sit 70 px above the bottom edge, at fixed offsets from the right
        ' edge (650 down to 130), so they move with the window's right side.
        Me.ButtonAllSelect.Location = New Point(Me.Width - 650, Me.Size.Height - 70)
        Me.ButtonAllClear.Location = New Point(Me.Width - 550, Me.Size.Height - 70)
        Me.ButtonDelete.Location = New Point(Me.Width - 450, Me.Size.Height - 70)
        Me.ButtonPrint.Location = New Point(Me.Width - 350, Me.Size.Height - 70)
        Me.ButtonView.Location = New Point(Me.Width - 230, Me.Size.Height - 70)
        Me.ButtonSave.Location = New Point(Me.Width - 130, Me.Size.Height - 70)

    End Sub

    ''' <summary>
    ''' The first two lines store the clicked row. The loop then snapshots tick and code for every
    ''' row, so the next LoadUserDict can put ticks back by code.
    ''' </summary>
    Private Sub RegBoxView_RegBoxViewClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles RegBoxView.RegBoxViewClick
        Me.m_CheckBoxStatus(Me.RegBoxView.SelectNumber) = Me.RegBoxView.RegBoxList(Me.RegBoxView.SelectNumber).SelectCheckBox
        Me.m_KuzushijiCode(Me.RegBoxView.SelectNumber) = Me.RegBoxView.RegBoxList(Me.RegBoxView.SelectNumber).KuzushijiCtrl.KuzushijiCode

        For i As Integer = 0 To Me.RegBoxView.Count - 1
            Me.m_CheckBoxStatus(i) = Me.RegBoxView.RegBoxList(i).SelectCheckBox
            Me.m_KuzushijiCode(i) = Me.RegBoxView.RegBoxList(i).KuzushijiCtrl.KuzushijiCode
        Next
    End Sub

    ''' <summary>
    ''' Clicking a memo enables the date picker through AllEnable and gives focus back to the list.
    ''' </summary>
    Private Sub RegBoxView_RegBoxMemoClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles RegBoxView.RegBoxMemoClick
        Me.AllEnable(True)
        Me.RegBoxView.Focus()
    End Sub

    Private Sub RegBoxView_RegBoxViewProcessDialogKey(ByVal nNumber As Integer, ByVal keyData As System.Windows.Forms.Keys) Handles RegBoxView.RegBoxViewProcessDialogKey


    End Sub


#Region "リストボックスを操作できなくする"
    ''' <summary>
    ''' Only the date picker is toggled. LoadUserDict and ButtonSave_Click turn it off, and a memo
    ''' click turns it on.
    ''' </summary>
    Public Sub AllEnable(ByVal bEnable As Boolean)
        Me.DateTimePickerSettingDate.Enabled = bEnable

    End Sub
#End Region

#Region "リストボックスの設定-データベースを行う"
    ' Insert the setting of the user dictionary
    Public Function InsertUserDic(ByVal strCode As String) As Boolean
        ' Adds one code row with today's date and empty memos. It refuses when 100 rows are
        ' already shown, reloads the list, then selects and scrolls to the new row. Returns True
        ' on success.
        Dim sqlInsert As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim formError As FormMsgbox
        Dim formError2 As FormMsgbox

        Dim pCount As Integer


        Try
            If Me.RegBoxView.Count >= 100 Then
                formError = New FormMsgbox
                formError.Text = "登録エラー"
                formError.Label1.Text = "登録件数は" & 100 & "件までです。"
                formError.mb_OK.Location = New System.Drawing.Point(184, 64)
                formError.mb_Cancel.Visible = False
                formError.ShowDialog()
                Return False
            End If

            ' OleDb binds ? markers by position, so the parameter names are labels only. The first
            ' value is the code and the second the date. The yyyy/MM/dd form has a fixed width, so
            ' ORDER BY MakeDate on the text gives date order.
            sqlInsert = "INSERT INTO UserDict VALUES(?,?,'','')"
            cmd = New System.Data.OleDb.OleDbCommand(sqlInsert, g_oleCnUserDict)
            cmd.Parameters.AddWithValue("@Code", strCode)
            cmd.Parameters.AddWithValue("@MakeDate", Now.ToString("yyyy/MM/dd"))
            cmd.ExecuteNonQuery()

            Me.m_CheckBoxStatus(0) = False
            If Me.RegBoxView.Count > 0 Then
                Me.RegBoxView.RegBoxList(0).Focus()
            End If
            ' Load the list box data
            Me.LoadUserDict()

            ' After the reload the new row's position depends on the sort. It is found by
            ' comparing codes, then selected and scrolled into view.
            For pCount = 0 To Me.RegBoxView.Count - 1
                If Me.RegBoxView.RegBoxList(pCount).KuzushijiCtrl.KuzushijiCode = strCode Then
                    Me.RegBoxView.SelectNumber = pCount
                    Me.RegBoxView.AutoSelectScroll()
                    Exit For
                End If
            Next

            ' Counted only after the insert and reload succeed. An exception jumps to Catch before
            ' this line.
            g_Kuzushi_Count += 1

            If g_Kuzushi_Count > 850 Then
                g_ErrorMessage.ShowDialog()
            End If


        Catch oExcept As Exception
            ' Inside Catch, Err holds the exception's number. Number 5 is reported as an entry
            ' already registered, and any other number shows the shared error dialog. Both paths
            ' return False.
            If Err.Number <> 5 Then
                g_ErrorMessage.ShowDialog()
            Else
                formError2 = New FormMsgbox
                formError2.Text = "登録エラー"
                formError2.Label1.Text = "既に登録済みです。"
                formError2.mb_OK.Location = New System.Drawing.Point(184, 64)
                formError2.mb_Cancel.Visible = False
                formError2.ShowDialog()
            End If
            Return False
        End Try
        Return True

    End Function

    ' Delete the setting of the user dictionary
    Public Function DeleteUserDic(ByVal strCode As String) As Boolean
        ' Deletes the rows for one code after checking that it exists and asking for confirmation.
        ' Returns True only when the delete ran. RedrawAllWindows runs after success, cancel or
        ' exception, but not after the early return for an unregistered code.
        Dim bResult As Boolean = False

        Dim sqlDelete As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim msgForm As FormMsgbox

        Dim pCount As Integer

        Try
            msgForm = New FormMsgbox

            If Me.RegBoxView.Count > 0 Then
                Me.RegBoxView.RegBoxList(0).Focus()
            End If
            ' 一致データが存在するか調査
            sqlDelete = "SELECT Count(*) FROM UserDict WHERE Code=?"
            cmd = New System.Data.OleDb.OleDbCommand(sqlDelete, g_oleCnUserDict)
            cmd.Parameters.AddWithValue("@Code", strCode)

            ' A count of 0 means nothing matches. The error dialog then replaces the confirmation,
            ' and the function returns before any delete.
            pCount = CInt(cmd.ExecuteScalar())
            If pCount = 0 Then
                msgForm.Text = "削除エラー"
                msgForm.Label1.Text = "未登録のため削除できません。"
                msgForm.mb_OK.Location = New System.Drawing.Point(184, 64)
                msgForm.mb_Cancel.Visible = False

                msgForm.ShowDialog()
                Return False
            End If

            msgForm.Text = "削除確認"
            msgForm.Label1.Text = "選択した登録データを削除しますか？"

            msgForm.ShowDialog()


            ' Deletion runs only when g_dialog_button is True after the confirmation closes.
            If g_dialog_button Then
                ' 一致するデータが存在すれば削除
                sqlDelete = "DELETE FROM UserDict WHERE Code=?"
                cmd = New System.Data.OleDb.OleDbCommand(sqlDelete, g_oleCnUserDict)
                cmd.Parameters.AddWithValue("@Code", strCode)
                cmd.ExecuteNonQuery()
                ' Load the list box data
                Me.LoadUserDict()
                bResult = True
                ' One is taken from the shared count for one code, whatever number of rows the
                ' DELETE removed.
                g_Kuzushi_Count -= 1
            Else
                bResult = False
            End If



        Catch oExcept As Exception
            Dim formError As FormMsgbox
            formError = New FormMsgbox
            formError.Text = "削除エラー"
            formError.Label1.Text = "削除すべきデータがありません。"
            formError.mb_OK.Location = New System.Drawing.Point(184, 64)
            formError.mb_Cancel.Visible = False
            formError.ShowDialog()
        End Try

        Me.m_formMainMenu.RedrawAllWindows()

        Return bResult

    End Function

    ' Delete the checked settings of the user dictionary
    Private Sub DeleteSelectUserDic()
        ' Deletes every ticked row after confirmation, then reloads. Nothing is deleted when no
        ' row is ticked.
        Dim sqlDelete As String
        Dim cmd As System.Data.OleDb.OleDbCommand

        Dim pCount As Integer
        Dim nCheckBox As Integer
        Dim msgForm As FormMsgbox

        Try
            nCheckBox = 0
            msgForm = New FormMsgbox

            ' Ticks are counted first, so the message can tell "none ticked" apart from the
            ' confirmation, and the same number is taken from the shared count later.
            For count As Integer = 0 To Me.RegBoxView.Count - 1
                If Not (Me.RegBoxView.RegBoxList(count).SelectCheckBox = False) Then
                    nCheckBox += 1
                End If
            Next
            If nCheckBox = 0 Then
                msgForm.Text = "削除確認"
                msgForm.Label1.Text = "チェックマークが一つも選択されていません。"
                msgForm.mb_OK.Location = New System.Drawing.Point(184, 64)
                msgForm.mb_Cancel.Visible = False
                msgForm.ShowDialog()
                Return
            Else
                msgForm.Text = "削除確認"
                msgForm.Label1.Text = "チェックマークのついた画像がリストボックスから削除されます。よろしいですか？"

                msgForm.ShowDialog()
                If g_dialog_button Then

                    ' 一致するデータが存在すれば削除
                    For pCount = 0 To Me.RegBoxView.Count - 1
                        If Not (Me.RegBoxView.RegBoxList(pCount).SelectCheckBox = False) Then
                            sqlDelete = "DELETE FROM UserDict WHERE Code=?"
                            cmd = New System.Data.OleDb.OleDbCommand(sqlDelete, g_oleCnUserDict)
                            cmd.Parameters.AddWithValue("@Code", Me.RegBoxView.RegBoxList(pCount).KuzushijiCtrl.KuzushijiCode)
                            cmd.ExecuteNonQuery()
                        End If
                        Me.m_CheckBoxStatus(pCount) = False
                        Me.RegBoxView.RegBoxList(pCount).SelectCheckBox = False
                    Next
                    ' The shared count falls by the number of ticks counted before the
                    ' confirmation.
                    g_Kuzushi_Count -= nCheckBox
                    ' Load the list box data
                    Me.LoadUserDict()
                End If

            End If


        Catch oExcept As Exception

            Dim formError As FormMsgbox
            formError = New FormMsgbox
            formError.Text = "削除エラー"
            formError.Label1.Text = "削除すべきデータがありません。"
            formError.mb_OK.Location = New System.Drawing.Point(184, 64)
            formError.mb_Cancel.Visible = False
            formError.ShowDialog()
        End Try
        Me.m_formMainMenu.RedrawAllWindows()

    End Sub

    ' Delete all setting of the user dictionary
    Public Function AllDeleteUserDic() As Boolean
        ' With On Error Resume Next, a failing statement does not stop the ones after it. The list
        ' is emptied by setting Count to 0 instead of reloading.
        On Error Resume Next

        Dim sqlDelete As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim msgForm As FormMsgbox

        msgForm = New FormMsgbox
        msgForm.Text = "全データ削除確認"
        msgForm.Label1.Text = "登録したデータを全て削除しますか？"

        msgForm.ShowDialog()
        If g_dialog_button Then
            sqlDelete = "DELETE FROM UserDict"
            cmd = New System.Data.OleDb.OleDbCommand(sqlDelete, g_oleCnUserDict)
            cmd.ExecuteNonQuery()
            g_Kuzushi_Count -= Me.RegBoxView.Count
            Me.RegBoxView.Count = 0
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Rebuilds every row of RegBoxView from UserDict in the current sort order. It first counts
    ''' rows to size the view, then fills each row's date, memos, code, tick, dictionary title,
    ''' character texts, tooltip and image. Layout is suspended for the whole fill.
    ''' </summary>
    Private Sub LoadUserDict()
        Me.SuspendLayout()


        Dim strSQL As String
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim reader As System.Data.OleDb.OleDbDataReader
        Dim strCode As String
        Dim strMotoji1 As String
        Dim strMotoji2 As String
        Dim strMotoji3 As String
        Dim strToolTip As String
        Dim nCount As Integer
        Dim nSearchCount As Integer
        Dim strImageFile As String
        Dim nRowCount As Integer

        ' Get the record counts
        strSQL = "SELECT Count(*) FROM UserDict"
        cmd = New System.Data.OleDb.OleDbCommand(strSQL, g_oleCnUserDict)

        nRowCount = CInt(cmd.ExecuteScalar())

        ' An empty table sets the view to zero rows and resumes layout before leaving. Without
        ' that resume, layout would stay suspended.
        If nRowCount <= 0 Then
            Me.RegBoxView.Count = 0
            Me.AllEnable(False)
            Me.ResumeLayout(True)
            Exit Sub
        End If
        ' The view is sized to the row count before reading, so RegBoxList(nCount) exists for each
        ' row the reader returns.
        Me.RegBoxView.Count = nRowCount

        Me.AllEnable(False)

        ' The trailing space lets the ORDER BY text be appended directly. Column order here fixes
        ' the reader indexes: 0 is the code, 1 the date, 2 Memo1 and 3 Memo2.
        strSQL = "SELECT Code,MakeDate,Memo1,Memo2 FROM UserDict "

        'Change the sort according to the button
        Select Case m_nSortType
            Case SortType.RegDateASC
                strSQL &= "ORDER BY MakeDate"
            Case SortType.RegDateDESC
                strSQL &= "ORDER BY MakeDate DESC"
            Case SortType.KuzushijiASC
                strSQL &= "ORDER BY Code"
            Case SortType.KuzushijiDESC
                strSQL &= "ORDER BY Code DESC"
            Case SortType.Memo1ASC
                strSQL &= "ORDER BY Memo1"
            Case SortType.Memo1DESC
                strSQL &= "ORDER BY Memo1 DESC"
            Case SortType.Memo2ASC
                strSQL &= "ORDER BY Memo2"
            Case SortType.Memo2DESC
                strSQL &= "ORDER BY Memo2 DESC"
        End Select

        ' Run the query
        cmd = New System.Data.OleDb.OleDbCommand(strSQL, g_oleCnUserDict)
        reader = cmd.ExecuteReader()

        nCount = 0

        ' While there are records to process

        While reader.Read()
            ' Load the SetDate
            Me.RegBoxView.RegBoxList(nCount).RegDateText = reader.GetString(1)
            Me.RegBoxView.RegBoxList(nCount).Memo1Text = reader.GetString(2)
            Me.RegBoxView.RegBoxList(nCount).Memo2Text = reader.GetString(3)
            ' Code acquired
            strCode = reader.GetString(0)

            ' The tick is restored by looking the code up in the saved snapshot, so a ticked entry
            ' stays ticked after re-sorting moves it to another index. Snapshot slots beyond the
            ' last refresh are empty strings or old codes.
            For nSearchCount = 0 To Me.RegBoxView.Count - 1
                If Me.m_KuzushijiCode(nSearchCount) = strCode Then
                    Me.RegBoxView.RegBoxList(nCount).SelectCheckBox = Me.m_CheckBoxStatus(nSearchCount)
                End If
            Next

            Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.KuzushijiCode = strCode
            Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.DictionaryText = GetDictionaryTitle(strCode)
            ' Fills the tooltip and up to three character texts through ByRef arguments in a
            ' single lookup.
            GetMotojiYomiganaData(strCode, strToolTip, strMotoji1, strMotoji2, strMotoji3)
            Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.Motoji1Text = strMotoji1
            Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.Motoji2Text = strMotoji2
            Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.Motoji3Text = strMotoji3
            Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.KuzushijiToolTip = strToolTip
            Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.ResetToolTip()

            ' The image file is in a folder named after the first three characters of the code.
            ' Code "0123456789" gives g_strKuzushiBmpFile & "012\0123456789.dat". The code must
            ' have at least three characters.
            strImageFile = g_strKuzushiBmpFile & strCode.Substring(0, 3) & "\" & strCode & ".dat"

            Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.KuzushijiImage = DecipherImage(strImageFile)

            nCount += 1
        End While

        Me.ResumeLayout(True)

        ' Close the reader
        reader.Close()

    End Sub

    ''' <summary>
    ''' After a delete, the ten list buttons are re-enabled (the same set as EnableButton) as long
    ''' as any row remains.
    ''' </summary>
    Private Sub ButtonDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        Me.DeleteSelectUserDic()
        If Me.RegBoxView.Count >= 1 Then
            Me.ButtonRegDate.Enabled = True
            Me.ButtonKuzushiji.Enabled = True
            Me.ButtonMemo1.Enabled = True
            Me.ButtonMemo2.Enabled = True
            Me.ButtonAllSelect.Enabled = True
            Me.ButtonAllClear.Enabled = True
            Me.ButtonPrint.Enabled = True
            Me.ButtonDelete.Enabled = True
            Me.ButtonView.Enabled = True
            Me.ButtonSave.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Raised by RegBoxView, not by a button on this form. Each row's two memos are written back
    ''' with one UPDATE keyed by code. The picker is then disabled and the view scrolls back to the
    ''' selection.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegBoxView.ButtonSave_Click
        Dim strSQL As String
        Dim cmd As System.Data.OleDb.OleDbCommand

        Dim strCode As String
        Dim nCount As Integer

        For nCount = 0 To RegBoxView.Count - 1
            strCode = RegBoxView.RegBoxList(nCount).KuzushijiCtrl.KuzushijiCode
            strSQL = "UPDATE UserDict SET Memo1=?,Memo2=? WHERE Code=?"
            cmd = New System.Data.OleDb.OleDbCommand(strSQL, g_oleCnUserDict)
            cmd.Parameters.AddWithValue("@Memo1", RegBoxView.RegBoxList(nCount).Memo1Text)
            cmd.Parameters.AddWithValue("@Memo2", RegBoxView.RegBoxList(nCount).Memo2Text)
            cmd.Parameters.AddWithValue("@Code", strCode)
            cmd.ExecuteNonQuery()
        Next
        AllEnable(False)
        RegBoxView.AutoSelectScroll()

    End Sub


    Private Sub ButtonView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonView.Click
        Dim strCode As String
        Dim formError As FormMsgbox
        ' A SelectNumber below 0 means no row is selected. Otherwise the selected code opens in
        ' the main window's form.
        If Me.RegBoxView.SelectNumber < 0 Then
            formError = New FormMsgbox
            formError.Text = "表示確認"
            formError.Label1.Text = "選択されていません。"
            formError.mb_OK.Location = New System.Drawing.Point(184, 64)
            formError.mb_Cancel.Visible = False
            formError.ShowDialog()
        Else
            strCode = Me.RegBoxView.RegBoxList(Me.RegBoxView.SelectNumber).KuzushijiCtrl.KuzushijiCode
            Me.m_formMainMenu.ShowRuijiForm(strCode)
        End If


    End Sub

    ''' <summary>
    ''' Ticks are counted first. With none, only a notice appears. Otherwise the user confirms and
    ''' picks a printer, and then PrintDocument.Print raises PrintPage once per page.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        Dim result As DialogResult
        Dim nCheckBox As Integer = 0
        Dim nCount As Integer
        Dim formError As FormMsgbox

        formError = New FormMsgbox

        For nCount = 0 To Me.RegBoxView.Count - 1
            If Not (Me.RegBoxView.RegBoxList(nCount).SelectCheckBox = False) Then
                nCheckBox += 1
            End If
        Next

        If nCheckBox = 0 Then
            formError.Text = "印刷確認"
            formError.Label1.Text = "チェックマークが一つも選択されていません。"
            formError.mb_OK.Location = New System.Drawing.Point(184, 64)
            formError.mb_Cancel.Visible = False
            formError.ShowDialog()

        Else
            formError.Text = "印刷確認"
            formError.Label1.Text = "チェックマークのついた画像が印刷されます。よろしいですか？"
            formError.ShowDialog()
            If g_dialog_button Then
                ' A new PrinterSettings each time means the dialog opens on default settings, not
                ' on the last job's choice.
                PrintDialog.PrinterSettings = New System.Drawing.Printing.PrinterSettings
                PrintDialog.Document = PrintDocument

                ' Show the dialog
                result = PrintDialog.ShowDialog()
                If result = DialogResult.OK Then
                    ' Print when OK was chosen
                    PrintDocument.Print()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lays out ticked rows in 21 px rows with a budget of 40 rows a page. Each row block has a
    ''' title, a framed image, date, dictionary, optional section, number and character lines, then
    ''' wrapped memos and a rule. A row that would not fit stores its index in m_nPrintPos and asks
    ''' for another page. It is drawn whole on that page.
    ''' </summary>
    Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
        Dim page As Boolean
        Dim nCount As Integer
        Dim k As Integer
        Dim nCountMemo As Integer
        Dim splitList1 As ArrayList
        Dim splitList2 As ArrayList
        Dim strCode As String
        Dim strMemo As String
        Dim nLength As Integer

        Dim strTitle As String
        Dim strNumber As String
        Dim strBuntate As String

        Dim nWidth As Integer
        Dim nHeadTop As Integer
        Dim nLeft As Integer
        Dim nRight As Integer
        Dim nTop As Integer
        Dim nPitch As Integer
        Dim nBase As Integer
        Dim nSkippedRow As Integer

        nWidth = e.MarginBounds.Right - e.MarginBounds.Left
        nHeadTop = e.MarginBounds.Top
        nLeft = e.MarginBounds.Left
        nRight = e.MarginBounds.Right
        ' The first row line sits 50 px under the margin top, below the title and the rule drawn
        ' at +24. Row n is drawn at nTop + 21 * n.
        nTop = nHeadTop + 50
        nPitch = 21
        nBase = 0
        page = False

        ' Starts from the row where the last page stopped. It is 0 for the first page of a job.
        For nCount = m_nPrintPos To Me.RegBoxView.Count - 1


            If Not (Me.RegBoxView.RegBoxList(nCount).SelectCheckBox = False) Then
                splitList1 = New ArrayList
                splitList2 = New ArrayList
                nCountMemo = 0
                ' A ticked row with no memos only needs its 10-row block, so it is checked against
                ' the budget as nBase + 10 and the wrapping is skipped.
                If Me.RegBoxView.RegBoxList(nCount).Memo1Text = "" And Me.RegBoxView.RegBoxList(nCount).Memo2Text = "" Then
                    If nBase + 10 > 40 Then
                        e.HasMorePages = True
                        m_nPrintPos = nCount
                        Exit For
                    End If
                    GoTo MemoEnd
                End If

                strMemo = Me.RegBoxView.RegBoxList(nCount).Memo1Text
                nLength = nWidth - 20
                strMemo = strMemo.Replace(vbCrLf, vbLf)

                If strMemo <> "" Then
                    ' Wraps Memo1 into splitList1. A line feed ends a line. Otherwise, once the
                    ' first nCountMemo characters measure wider than nLength in the 11 pt font
                    ' used for drawing, those characters become a line and the rest starts over.
                    ' The remainder is added when the scan reaches its last character. Any
                    ' exception, such as a Substring past the end, ends the scan.
                    While True
                        Try
                            If strMemo.Substring(nCountMemo, 1) = vbLf Then
                                splitList1.Add(strMemo.Substring(0, nCountMemo))
                                strMemo = strMemo.Substring(nCountMemo + 1)
                                nCountMemo = 0
                            End If

                            If e.Graphics.MeasureString(strMemo.Substring(0, nCountMemo), New Font("ＭＳ Ｐゴシック", 11)).Width > nLength Then
                                splitList1.Add(strMemo.Substring(0, nCountMemo))
                                strMemo = strMemo.Substring(nCountMemo)
                                nCountMemo = 0
                            End If
                            If nCountMemo >= strMemo.Length - 1 Then
                                splitList1.Add(strMemo)
                                Exit While
                            End If
                            If strMemo = "" Then
                                Exit While
                            End If
                            nCountMemo += 1
                        Catch oExcept As Exception
                            Exit While
                        End Try
                    End While
                End If
                ' A Memo1 longer than 28 lines keeps only its first 28. With the 12 reserved rows
                ' it then needs at most 28 + 12 = 40 rows, the whole budget of an empty page.
                If splitList1.Count > 28 Then
                    For k = splitList1.Count - 1 To 28 Step -1
                        splitList1.RemoveAt(k)
                    Next

                End If


                strMemo = Me.RegBoxView.RegBoxList(nCount).Memo2Text
                nLength = nWidth - 20

                strMemo = strMemo.Replace(vbCrLf, vbLf)
                ' The Memo1 scan leaves nCountMemo part way, so it is reset before Memo2 is
                ' wrapped the same way.
                nCountMemo = 0
                If strMemo <> "" Then
                    While True
                        Try
                            If strMemo.Substring(nCountMemo, 1) = vbLf Then
                                splitList2.Add(strMemo.Substring(0, nCountMemo))
                                strMemo = strMemo.Substring(nCountMemo + 1)
                                nCountMemo = 0
                            End If

                            If e.Graphics.MeasureString(strMemo.Substring(0, nCountMemo), New Font("ＭＳ Ｐゴシック", 11)).Width > nLength Then
                                splitList2.Add(strMemo.Substring(0, nCountMemo))
                                strMemo = strMemo.Substring(nCountMemo)
                                nCountMemo = 0
                            End If
                            If nCountMemo >= strMemo.Length - 1 Then
                                splitList2.Add(strMemo)
                                Exit While
                            End If
                            If strMemo = "" Then
                                Exit While
                            End If
                            nCountMemo += 1
                        Catch oExcept As Exception
                            Exit While
                        End Try
                    End While
                End If

                ' When both memos together exceed 28 lines, Memo2 is cut so the pair totals 28.
                ' For example, 10 Memo1 lines and 25 Memo2 lines leave 18 Memo2 lines, and 28
                ' Memo1 lines remove Memo2 entirely.
                If splitList1.Count + splitList2.Count > 28 Then
                    For k = splitList2.Count - 1 To 28 - splitList1.Count Step -1
                        splitList2.RemoveAt(k)
                    Next
                End If
                ' The fit test counts the memo lines plus 12 rows against the 40-row budget. With
                ' nBase 0, 3 Memo1 lines and no Memo2 the total is 15 and the row prints. nBase
                ' then ends at 16: 10 block rows, a label, 3 lines, a gap and the rule.
                If nBase + splitList1.Count + splitList2.Count + 12 > 40 Then
                    e.HasMorePages = True
                    m_nPrintPos = nCount
                    Exit For
                End If

MemoEnd:


                ' The title, print date and rule are drawn once per page, just before the first
                ' row that fits.
                If Not page Then
                    e.Graphics.DrawString("くずし字画像一覧", New Font("ＭＳ Ｐゴシック", 12), Brushes.Black, nLeft + 4, nHeadTop + 4, New StringFormat)
                    e.Graphics.DrawString("出力年月日 " & Now.ToString("yy/MM/dd"), New Font("ＭＳ Ｐゴシック", 12), Brushes.Black, nLeft + 460, nHeadTop + 4, New StringFormat)
                    e.Graphics.DrawLine(New Pen(Color.Black), New Point(nLeft, nHeadTop + 24), New Point(nRight, nHeadTop + 24))
                    page = True
                End If
                e.Graphics.DrawString("【くずし字画像】", New Font("ＭＳ ゴシック", 11), Brushes.Black, nLeft + 4, (nPitch * nBase) + nTop, New StringFormat)
                ' A 66 px square frame with the 64 px image inset by 1 px leaves a one-pixel
                ' border on each side.
                e.Graphics.DrawRectangle(New Pen(Color.Black), New Rectangle(nLeft + 15, (nPitch * nBase) + nTop + 27, 66, 66))
                e.Graphics.DrawImage(Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.KuzushijiImage, nLeft + 16, (nPitch * nBase) + nTop + 28, 64, 64)
                strCode = Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.KuzushijiCode
                GetPrintDictionary(strCode, strTitle, strBuntate, strNumber)
                e.Graphics.DrawString("【設定年月日】　" & Me.RegBoxView.RegBoxList(nCount).RegDateText, New Font("ＭＳ ゴシック", 11), Brushes.Black, nLeft + 4, (nPitch * (nBase + 5)) + nTop, New StringFormat)
                e.Graphics.DrawString("【　辞　書　】　" & strTitle, New Font("ＭＳ ゴシック", 11), Brushes.Black, nLeft + 4, (nPitch * (nBase + 6)) + nTop, New StringFormat)
                ' Entries whose dictionary title is "用例辞典" print no 部立て line. nSkippedRow moves
                ' the later lines up one row, so the block takes 9 rows instead of 10.
                If strTitle <> "用例辞典" Then
                    e.Graphics.DrawString("【　部立て　】　" & strBuntate, New Font("ＭＳ ゴシック", 11), Brushes.Black, nLeft + 4, (nPitch * (nBase + 7)) + nTop, New StringFormat)
                    nSkippedRow = 0
                Else
                    nSkippedRow = 1

                End If

                e.Graphics.DrawString("【 辞書番号 】　" & strNumber, New Font("ＭＳ ゴシック", 11), Brushes.Black, nLeft + 4, (nPitch * (nBase + 8 - nSkippedRow)) + nTop, New StringFormat)
                e.Graphics.DrawString("【 もと字体 】　" & Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.Motoji1Text & " " & Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.Motoji2Text & " " & Me.RegBoxView.RegBoxList(nCount).KuzushijiCtrl.Motoji3Text, New Font("ＭＳ ゴシック", 11), Brushes.Black, nLeft + 4, (nPitch * (nBase + 9 - nSkippedRow)) + nTop, New StringFormat)
                ' The fixed block advances nBase by 10, or by 9 when the section line was skipped.
                ' The memo labels and lines then follow in the next rows.
                nBase += (10 - nSkippedRow)

                If Me.RegBoxView.RegBoxList(nCount).Memo1Text <> "" Then
                    e.Graphics.DrawString("【　メモ１　】", New Font("ＭＳ ゴシック", 11), Brushes.Black, nLeft + 4, (nPitch * nBase) + nTop, New StringFormat)
                    nBase += 1

                    For nCountMemo = 0 To splitList1.Count - 1
                        e.Graphics.DrawString(CStr(splitList1(nCountMemo)), New Font("ＭＳ Ｐゴシック", 11), Brushes.Black, nLeft + 14, (nPitch * nBase) + nTop, New StringFormat)
                        nBase += 1
                    Next
                End If
                If Me.RegBoxView.RegBoxList(nCount).Memo2Text <> "" Then
                    e.Graphics.DrawString("【　メモ２　】", New Font("ＭＳ ゴシック", 11), Brushes.Black, nLeft + 4, (nPitch * nBase) + nTop, New StringFormat)
                    nBase += 1

                    For nCountMemo = 0 To splitList2.Count - 1
                        e.Graphics.DrawString(CStr(splitList2(nCountMemo)), New Font("ＭＳ Ｐゴシック", 11), Brushes.Black, nLeft + 14, (nPitch * nBase) + nTop, New StringFormat)
                        nBase += 1
                    Next
                End If
                ' One blank row, then the rule, then one more row, so the next block starts below
                ' the rule.
                nBase += 1
                e.Graphics.DrawLine(New Pen(Color.Black), New Point(nLeft, (nPitch * nBase) + nTop), New Point(nRight, (nPitch * nBase) + nTop))
                nBase += 1

            End If
        Next
        ' The footer is drawn just above the current row, so it follows the last block printed on
        ' this page.
        e.Graphics.DrawString("ＣＤ－ＲＯＭ版 くずし字解読用例辞典 /（株）サンプル書房", New Font("ＭＳ Ｐゴシック", 12), Brushes.Black, nRight - 400, (nPitch * nBase) + nTop - 10, New StringFormat)

        ' A page that did not ask for another one is the last. Resetting m_nPrintPos makes the
        ' next print job start from the first row.
        If Not e.HasMorePages Then
            m_nPrintPos = 0
            e.HasMorePages = False
        End If
    End Sub

    ''' <summary>
    ''' nNumber from the view's event gives the row whose code opens in the main window's form. The
    ''' three character handlers below pass that row's text the same way.
    ''' </summary>
    Private Sub RegBoxView_RegBoxViewPictureDoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles RegBoxView.RegBoxViewPictureDoubleClick
        Dim strCode As String

        strCode = Me.RegBoxView.RegBoxList(nNumber).KuzushijiCtrl.KuzushijiCode
        Me.m_formMainMenu.ShowRuijiForm(strCode)
    End Sub

    Private Sub RegBoxView_RegBoxViewMotoji1DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles RegBoxView.RegBoxViewMotoji1DoubleClick
        Me.m_formMainMenu.ShowItaijiForm(Me.RegBoxView.RegBoxList(nNumber).KuzushijiCtrl.Motoji1Text)
    End Sub

    Private Sub RegBoxView_RegBoxViewMotoji2DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles RegBoxView.RegBoxViewMotoji2DoubleClick
        Me.m_formMainMenu.ShowItaijiForm(Me.RegBoxView.RegBoxList(nNumber).KuzushijiCtrl.Motoji2Text)

    End Sub

    Private Sub RegBoxView_RegBoxViewMotoji3DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs) Handles RegBoxView.RegBoxViewMotoji3DoubleClick
        Me.m_formMainMenu.ShowItaijiForm(Me.RegBoxView.RegBoxList(nNumber).KuzushijiCtrl.Motoji3Text)

    End Sub

    ''' <summary>
    ''' Ticks every row, then snapshots ticks and codes so that a later reload keeps them.
    ''' </summary>
    Private Sub ButtonAllSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAllSelect.Click
        For count As Integer = 0 To Me.RegBoxView.Count - 1
            Me.RegBoxView.RegBoxList(count).SelectCheckBox = True
        Next

        For i As Integer = 0 To Me.RegBoxView.Count - 1
            Me.m_CheckBoxStatus(i) = Me.RegBoxView.RegBoxList(i).SelectCheckBox
            Me.m_KuzushijiCode(i) = Me.RegBoxView.RegBoxList(i).KuzushijiCtrl.KuzushijiCode
        Next
    End Sub

    ''' <summary>
    ''' Clears every tick, makes sure Select All is enabled and snapshots the cleared state so that
    ''' reloads do not restore old ticks.
    ''' </summary>
    Private Sub ButtonAllClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAllClear.Click
        For count As Integer = 0 To Me.RegBoxView.Count - 1
            Me.RegBoxView.RegBoxList(count).SelectCheckBox = False
        Next
        Me.ButtonAllSelect.Enabled = True

        For i As Integer = 0 To Me.RegBoxView.Count - 1
            Me.m_CheckBoxStatus(i) = Me.RegBoxView.RegBoxList(i).SelectCheckBox
            Me.m_KuzushijiCode(i) = Me.RegBoxView.RegBoxList(i).KuzushijiCtrl.KuzushijiCode
        Next
    End Sub

    ''' <summary>
    ''' Clicking the active column flips its direction and stores it. Clicking another column
    ''' applies that column's stored direction. Starting from date ascending, Date gives descending,
    ''' Character gives ascending, and Date again gives descending. The header text is then updated
    ''' and the list reloaded. The other three column handlers follow the same pattern.
    ''' </summary>
    Private Sub ButtonRegDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRegDate.Click
        If m_bRegDateSort And m_nSortType = SortType.RegDateASC Then
            m_bRegDateSort = False
            m_nSortType = SortType.RegDateDESC
        ElseIf Not m_bRegDateSort And m_nSortType = SortType.RegDateDESC Then
            m_bRegDateSort = True
            m_nSortType = SortType.RegDateASC
        ElseIf m_bRegDateSort Then
            m_nSortType = SortType.RegDateASC
        Else
            m_nSortType = SortType.RegDateDESC
        End If
        Me.ChangeSortButton()
        Me.LoadUserDict()
    End Sub

    Private Sub ButtonKuzushiji_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonKuzushiji.Click
        If m_bKuzushijiSort And m_nSortType = SortType.KuzushijiASC Then
            m_bKuzushijiSort = False
            m_nSortType = SortType.KuzushijiDESC
        ElseIf Not m_bKuzushijiSort And m_nSortType = SortType.KuzushijiDESC Then
            m_bKuzushijiSort = True
            m_nSortType = SortType.KuzushijiASC
        ElseIf m_bKuzushijiSort Then
            m_nSortType = SortType.KuzushijiASC
        Else
            m_nSortType = SortType.KuzushijiDESC
        End If
        Me.ChangeSortButton()
        Me.LoadUserDict()
    End Sub

    Private Sub ButtonMemo1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMemo1.Click
        If m_bMemo1Sort And m_nSortType = SortType.Memo1ASC Then
            m_bMemo1Sort = False
            m_nSortType = SortType.Memo1DESC
        ElseIf Not m_bMemo1Sort And m_nSortType = SortType.Memo1DESC Then
            m_bMemo1Sort = True
            m_nSortType = SortType.Memo1ASC
        ElseIf m_bMemo1Sort Then
            m_nSortType = SortType.Memo1ASC
        Else
            m_nSortType = SortType.Memo1DESC
        End If
        Me.ChangeSortButton()
        Me.LoadUserDict()
    End Sub

    Private Sub ButtonMemo2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMemo2.Click
        If m_bMemo2Sort And m_nSortType = SortType.Memo2ASC Then
            m_bMemo2Sort = False
            m_nSortType = SortType.Memo2DESC
        ElseIf Not m_bMemo2Sort And m_nSortType = SortType.Memo2DESC Then
            m_bMemo2Sort = True
            m_nSortType = SortType.Memo2ASC
        ElseIf m_bMemo2Sort Then
            m_nSortType = SortType.Memo2ASC
        Else
            m_nSortType = SortType.Memo2DESC
        End If
        Me.ChangeSortButton()
        Me.LoadUserDict()
    End Sub

    ''' <summary>
    ''' The active sort column's header gets ▲ for ascending or ▼ for descending. The other headers
    ''' show their plain text.
    ''' </summary>
    Private Sub ChangeSortButton()
        Select Case m_nSortType
            Case SortType.RegDateASC
                Me.ButtonRegDate.Text = "設定日▲"
                Me.ButtonKuzushiji.Text = "くずし字"
                Me.ButtonMemo1.Text = "メモ1"
                Me.ButtonMemo2.Text = "メモ2"
            Case SortType.RegDateDESC
                Me.ButtonRegDate.Text = "設定日▼"
                Me.ButtonKuzushiji.Text = "くずし字"
                Me.ButtonMemo1.Text = "メモ1"
                Me.ButtonMemo2.Text = "メモ2"
            Case SortType.KuzushijiASC
                Me.ButtonRegDate.Text = "設定日"
                Me.ButtonKuzushiji.Text = "くずし字▲"
                Me.ButtonMemo1.Text = "メモ1"
                Me.ButtonMemo2.Text = "メモ2"
            Case SortType.KuzushijiDESC
                Me.ButtonRegDate.Text = "設定日"
                Me.ButtonKuzushiji.Text = "くずし字▼"
                Me.ButtonMemo1.Text = "メモ1"
                Me.ButtonMemo2.Text = "メモ2"
            Case SortType.Memo1ASC
                Me.ButtonRegDate.Text = "設定日"
                Me.ButtonKuzushiji.Text = "くずし字"
                Me.ButtonMemo1.Text = "メモ1▲"
                Me.ButtonMemo2.Text = "メモ2"
            Case SortType.Memo1DESC
                Me.ButtonRegDate.Text = "設定日"
                Me.ButtonRegDate.ImageIndex = -1
                Me.ButtonKuzushiji.Text = "くずし字"
                Me.ButtonMemo1.Text = "メモ1▼"
                Me.ButtonMemo2.Text = "メモ2"
            Case SortType.Memo2ASC
                Me.ButtonRegDate.Text = "設定日"
                Me.ButtonKuzushiji.Text = "くずし字"
                Me.ButtonMemo1.Text = "メモ1"
                Me.ButtonMemo2.Text = "メモ2▲"
            Case SortType.Memo2DESC
                Me.ButtonRegDate.Text = "設定日"
                Me.ButtonKuzushiji.Text = "くずし字"
                Me.ButtonMemo1.Text = "メモ1"
                Me.ButtonMemo2.Text = "メモ2▼"
        End Select
    End Sub

    ''' <summary>
    ''' While m_Resize is False, each message first records the list's scroll offset.
    ''' AutoScrollPosition reports negative values, so Y is stored as its absolute value. Any
    ''' exception from that step or from base message handling ends processing of that message
    ''' silently.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            If Not m_Resize Then
                m_posViewScroll = Me.RegBoxView.AutoScrollPosition
                m_posViewScroll.X = 0
                m_posViewScroll.Y = Math.Abs(m_posViewScroll.Y)
            End If

            MyBase.WndProc(m)
        Catch
            Return
        End Try

    End Sub
#End Region

End Class
