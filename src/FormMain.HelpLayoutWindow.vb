Imports System.Data.OleDb
Imports ADOX
Imports System.Runtime.InteropServices.Marshal
Imports KuzushijiComponent

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    '異体字ルイジ情報 (FormItaijiRuiji list)

    'ＣＤ－ＲＯＭ経過日数の変数

    'フォームのリサイズを非同期で処理するためのデータ

    '最後にリサイズイベントの行われたときのフォームの大きさ
    'ＯＣＸフレームの幅

    '文字表示欄の最大行数

    '使い方

#Region " ヘルプメニュー "

    '使い方
    Private Sub MenuItemUsage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemUsage.Click
        ' g_ViewUsage marks an open usage window, so a second click restores and activates
        ' m_formViewUsage instead of creating another one.
        If g_ViewUsage = False Then
            m_formViewUsage = New FormViewUsage
            m_formViewUsage.Show()
            g_ViewUsage = True
        Else
            m_formViewUsage.WindowState = FormWindowState.Normal
            m_formViewUsage.Activate()
        End If
    End Sub

    'バージョン情報
    Private Sub MenuItemVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemVersion.Click
        Dim FV As New FormVersion()
        FV.ShowDialog()
    End Sub

    '著作権
    Private Sub MenuItemCopyright_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopyright.Click
        Dim FT As New FormCopyright()
        FT.ShowDialog()
    End Sub

    '次のディスクセットはいつか表示
    Private Sub ShowCountDownDialog()
        Dim FC As New FormCountDown
        ' Both m_a1 and m_a2 equal to 1 means authentication is finished, so the countdown label
        ' and the checkbox are hidden.
        If m_a1 = 1 And m_a2 = 1 Then
            FC.Label1.Visible = False
            FC.Label3.Text = "認証は全て終了しています。" + ControlChars.Lf + _
            ControlChars.Lf + "今後のディスクセットは、必要ありません。"
            FC.CB_ViewDialog.Visible = False
        Else
            ' m_a1 = 0 counts down a 30-day interval and any other value counts down 180 days;
            ' with m_dsa = 12 and m_a1 = 0 the label reads 18 days.
            If m_a1 = 0 Then
                FC.Label3.Text = "次のディスクセットは、" + (30 - m_dsa).ToString() + " 日後です。"
            Else
                FC.Label3.Text = "次のディスクセットは、" + (180 - m_dsa).ToString() + " 日後です。"
            End If
        End If
        ' The stored "cd" value is read before the dialog opens, and afterwards it is overwritten
        ' with 1 or 0 from the checkbox, even when the checkbox was hidden.
        g_cd = g_regCurrentUser.GetValue("cd")
        FC.ShowDialog()
        If FC.CB_ViewDialog.Checked Then
            g_regCurrentUser.SetValue("cd", 1)
        Else
            g_regCurrentUser.SetValue("cd", 0)
        End If
    End Sub

    'ディスクセット
    Private Sub MenuItemDiskSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDiskSet.Click
        Call ShowCountDownDialog()
    End Sub

#End Region

#Region " フォームレイアウト "

    'フォームのレイアウト調整
    Private Sub AxHistoricalCrX1_OnHistoricalButton( _
    ByVal sender As Object, ByVal e As AxHistoricalCrXControl.IHistoricalCrXEvents_OnHistoricalButtonEvent) Handles AxHistoricalCrX1.OnHistoricalButton
        ' Mode 1 shows the candidate panels with CandidateLength limited to m_GyouShoCount; any
        ' other mode shows the kanji list with a limit of 1000 and turns off register and delete.
        If e.mode = 1 Then
            '候補表示
            BackPanel.Show()
            KuzushijiViewResult.Show()
            ListBoxKaisho.Hide()
            AxHistoricalCrX1.CandidateLength = m_GyouShoCount
            BackGroundPanel.Enabled = True
            'メインメニューの状態変更
            MenuItemMainRegist.Enabled = True
            MenuItemMainDelete.Enabled = True
        Else
            '漢字辞典候補表示
            BackPanel.Hide()
            KuzushijiViewResult.Hide()
            ListBoxKaisho.Show()
            AxHistoricalCrX1.CandidateLength = 1000
            BackGroundPanel.Enabled = False
            'メインメニューの状態変更
            MenuItemMainRegist.Enabled = False
            MenuItemMainDelete.Enabled = False
        End If
    End Sub

    Private Sub ListBoxKaisho_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxKaisho.DoubleClick
        Dim selectIndex As Integer = ListBoxKaisho.SelectedIndex
        ' SelectedIndex is -1 when no row is selected, so a double-click on empty space opens
        ' nothing.
        If selectIndex >= 0 Then
            ShowItaijiForm(CStr(ListBoxKaisho.SelectedItem))
        End If
    End Sub

    Private Sub TabControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.Click
        'タブコントロールをクリックすると
        '文字コード表と文字検索のメニューの
        '有効無効を設定する
        If TabControl.SelectedIndex = 0 Then
            MenuItemMainRegist.Enabled = False
            MenuItemMainDelete.Enabled = False
            MenuItemCopy.Enabled = True
            MenuItemPaste.Enabled = True
            MenuItemClear.Enabled = True
            BorderPanel.Width = Me.TabPageMoji.Size.Width - 18
        ElseIf TabControl.SelectedIndex = 1 Then
            MenuItemMainRegist.Enabled = True
            MenuItemMainDelete.Enabled = True
            MenuItemCopy.Enabled = False
            MenuItemPaste.Enabled = False
            MenuItemClear.Enabled = False
            AxHistoricalCrX1.Show()
            ' Switching to tab 1 forces a layout pass so the control just shown gets sized to the
            ' current form.
            OnResize(EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Each resize is handled twice: once now, and once more from OnIdle after Windows finishes
    ''' rearranging the form. A non-Nothing resizeEA marks a pending idle pass, so the handler is
    ''' attached only once.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)

        ' We need to do all our resizing after the OS has rearranged the
        ' form (maximised, etc.) - so we store off the Event Args we were
        ' sent here and set up a handler that will let us get them back
        ' when Windows is done thinking about all those update messages.
        If (Object.ReferenceEquals(resizeEA, Nothing)) Then

            ' Set the data and the handler
            ' set the resizeEA so we know we are in a pending resize
            resizeEA = e
            ' Add the handler
            AddHandler Application.Idle, AddressOf OnIdle

        End If

        'ドキュメントの再描画を抑止する
        Me.SuspendLayout()

        ' Size is a structure, so ocxSize is a local copy; changing it does not resize the
        ' control, which is set separately.
        Dim ocxSize As Size = AxHistoricalCrX1.Size

        '画面左端外の表示を調整する
        If (Me.Location.X < 0) And Me.Location.X > -10 And Me.Location.Y < 0 And Me.Location.Y > -10 Then
        End If

        Me.Text = APP_TITLE

        'フォームに表示されているＯＣＸのサイズを確保する
        If ocxSize.Width > 0 And ocxSize.Height > 0 Then
            '正方形のコーナーバーをオリジナルサイズに戻す

            'フルスクリーンの上下ドラッグ
            '上下ドラッグサイズの拡張
            If Me.Size.Width > 160 And Me.Size.Height > 25 Then
                ' When width and height both change, as on maximize, the control is recomputed. A
                ' wide form is height-driven: at 1000x800, 1054 > 800 gives height 504 and width
                ' 472. A tall form is width-driven: at 600x900 it gets width 326 and height 358.
                If m_W <> Me.Size.Width And m_H <> Me.Size.Height Then
                    If Me.Size.Width + 54 > Me.Size.Height Then
                        ocxSize.Height = Me.Size.Height - 296
                        ocxSize.Width = ocxSize.Height - 32
                        AxHistoricalCrX1.Height = Me.Size.Height - 296
                        AxHistoricalCrX1.Width = Me.Size.Height - 296 - 32
                    Else
                        ocxSize.Height = Me.Size.Width - 242
                        ocxSize.Width = ocxSize.Height - 32
                        AxHistoricalCrX1.Height = Me.Size.Width - 274 + 32
                        AxHistoricalCrX1.Width = Me.Size.Width - 274
                    End If
                ElseIf m_W = Me.Size.Width And m_H > Me.Size.Height Then
                    '上下ドラッグ
                    If Me.Size.Width + 54 > Me.Size.Height Then
                        ' A height-only shrink resizes the control only if its last width m_OCX no
                        ' longer fits, so the control shrinks here but never grows.
                        If m_OCX > Me.Size.Height - 296 - 32 Then
                            ocxSize.Height = Me.Size.Height - 296
                            ocxSize.Width = ocxSize.Height - 32
                            AxHistoricalCrX1.Height = Me.Size.Height - 296
                            AxHistoricalCrX1.Width = Me.Size.Height - 296 - 32
                        End If
                    Else
                        If m_OCX > Me.Size.Width - 274 Then
                            ocxSize.Height = Me.Size.Width - 242
                            ocxSize.Width = ocxSize.Height - 32
                            AxHistoricalCrX1.Height = Me.Size.Width - 274 + 32
                            AxHistoricalCrX1.Width = Me.Size.Width - 274
                        End If
                    End If
                End If

                'フルスクリーンの左右ドラッグ
                If m_H = Me.Size.Height Then
                    '左右ドラッグ
                    If m_W > Me.Size.Width Then
                        ' A width-only shrink uses the same two formulas and also only shrinks the
                        ' control when m_OCX exceeds the new limit.
                        If Me.Size.Width + 54 > Me.Size.Height Then
                            If m_OCX > Me.Size.Height - 296 - 32 Then
                                ocxSize.Height = Me.Size.Height - 296
                                ocxSize.Width = ocxSize.Height - 32
                                AxHistoricalCrX1.Height = Me.Size.Height - 296
                                AxHistoricalCrX1.Width = Me.Size.Height - 296 - 32
                            End If
                        Else
                            If m_OCX > Me.Size.Width - 274 Then
                                ocxSize.Height = Me.Size.Width - 242
                                ocxSize.Width = ocxSize.Height - 32
                                AxHistoricalCrX1.Height = Me.Size.Width - 274 + 32
                                AxHistoricalCrX1.Width = Me.Size.Width - 274
                            End If
                        End If
                    End If
                End If

                '今回のリサイズイベントを処理したときの
                'フォームのサイズを記録する
                m_W = Me.Size.Width : m_H = Me.Size.Height
                ' The last handled size is recorded only when the form passes the 160 by 25
                ' minimum, and the next resize is compared against it.
                m_OCX = AxHistoricalCrX1.Width
            End If

        End If

        'コーナーバーの配置を設定する
        OCX_Line_T.Location = New Point(15, 15)
        ' The four one-pixel lines frame a square at (15,15) with sides ocxSize.Width, since the
        ' right and bottom use Height - 32, which equals Width after the formulas above.
        OCX_Line_T.Size = New Size(ocxSize.Width - 1, 1)
        OCX_Line_L.Location = New Point(15, 15)
        OCX_Line_L.Size = New Size(1, ocxSize.Width)
        OCX_Line_R.Location = New Point(14 + ocxSize.Width, 15)
        OCX_Line_R.Size = New Size(1, ocxSize.Height - 32)
        OCX_Line_B.Location = New Point(15, 15 + ocxSize.Height - 32)
        OCX_Line_B.Size = New Size(ocxSize.Width - 1, 1)
        ' The panel sits 24 pixels right of the control, but never left of x = 240 when the
        ' control is narrower than 200.
        If ocxSize.Width < 200 Then
            BackGroundPanel.Location = New Point(240, 8)
        Else
            BackGroundPanel.Location = New Point(ocxSize.Width + 24, 8)
        End If

        'タブコントロールのサイズを決定する
        If g_OS_Type <> OS.WinVista Then
            TabControl.Size = New System.Drawing.Size(Me.Size.Width - 24, Me.Size.Height - 67)
        Else
            TabControl.Size = New System.Drawing.Size(Me.Size.Width - 30, Me.Size.Height - 73)
        End If

        If g_OS_Type <> OS.WinVista Then
            If ((Me.Size.Width - TabControl.Size.Width) < 24) Then
                TabControl.Size = New System.Drawing.Size(Me.Size.Width - 24, Me.Size.Height - 67)
            End If
        Else
            If ((Me.Size.Width - TabControl.Size.Width) < 30) Then
                TabControl.Size = New System.Drawing.Size(Me.Size.Width - 30, Me.Size.Height - 73)
            End If
        End If
        ' Both lists fill the tab page less 18 pixels of width and 134 of height, and the border
        ' panel is kept at the same width.
        ListBoxMojiResult.Height = TabPageMoji.Size.Height - 134
        ListBoxMojiResult.Width = TabPageMoji.Size.Width - 18
        BorderPanel.Width = TabPageMoji.Size.Width - 18
        ListBoxKaisho.Height = TabPageMoji.Size.Height - 134
        ListBoxKaisho.Width = TabPageMoji.Size.Width - 18
        ' The result label sits just below the control, and the list and candidate panel stack 25
        ' and 30 pixels further down.
        Label_Result.Location = New Point(8, ocxSize.Height + 20)
        ListBoxKaisho.Location = New Point(8, ocxSize.Height + Label_Result.Height + 25)
        BackPanel.Location = New Point(8, ocxSize.Height + Label_Result.Height + 30)
        ' The candidate panel takes the form height left after the control, less 145; the result
        ' view inside is 5 pixels narrower and 3 shorter.
        BackPanel.Size = New System.Drawing.Size(Me.Size.Width - 40, Me.Size.Height - AxHistoricalCrX1.Height - 145)
        KuzushijiViewResult.Size = New System.Drawing.Size(BackPanel.Size.Width - 5, Me.Size.Height - AxHistoricalCrX1.Height - 148)

        ' The two branches differ only in the list height margin, 145 or 150.
        If g_OS_Type <> OS.WinVista Then
            KuzushijiViewResult.Location = New Point(0, 0)
            ListBoxKaisho.Size = New System.Drawing.Size(TabControl.Size.Width - 24, Me.Size.Height - AxHistoricalCrX1.Height - 145)
        Else
            KuzushijiViewResult.Location = New Point(0, 0)
            ListBoxKaisho.Size = New System.Drawing.Size(TabControl.Size.Width - 24, Me.Size.Height - AxHistoricalCrX1.Height - 150)
        End If

        'ドキュメントの再描画を許可する
        Me.ResumeLayout(True)
    End Sub

    Private Sub OnIdle(ByVal s As Object, ByVal e As System.EventArgs)

        'イベントをキャッチしたので非同期処理を実行する
        If (Not (Object.ReferenceEquals(resizeEA, Nothing))) Then

            ' Re-trigger resize
            OnResize(resizeEA)
            ' resizeEA is cleared only after the repeated OnResize returns, so that call sees a
            ' pending resize and does not attach the idle handler again.
            resizeEA = Nothing

            ' We are done getting idle time, so shut down the idle
            ' handler.
            RemoveHandler Application.Idle, AddressOf OnIdle
        End If

    End Sub

#End Region

#Region " ウインドウメニュー "

    'ウインドウメニューに開いている異体字ルイジウインドウをリスト。
    '既に閉じているフォームは
    'ウインドウメニューから削除。
    Public Sub DisposeItaijiRuijiForm()
        'メニューを一端クリアー
        MenuItemWindow.MenuItems.Clear()
        '最後から検索してForm.Indexが削除用のインデックスになる
        Dim i As Integer
        ' Walking backward lets RemoveAt drop closed forms without shifting entries still to be
        ' visited. It also adds menu items in reverse list order.
        For i = (aryItaijiRuijiForm.Count - 1) To 0 Step -1
            '閉じたフォームを検索し、解放
            Dim f As FormItaijiRuiji = CType(aryItaijiRuijiForm.Item(i), FormItaijiRuiji)
            If f.m_bClosed Then
                aryItaijiRuijiForm.RemoveAt(i)
                ' A form that set m_bClosed is disposed and removed here, so the list keeps only
                ' open windows after each rebuild.
                f.Dispose()
            Else
                MenuItemWindow.MenuItems.Add(f.Text, New System.EventHandler(AddressOf ActiveWindowMenuList))
            End If
        Next
        'Window Menu > ウインドウを全て閉じる
        MenuItemWindow.MenuItems.Add("-")
        ' The separator and the close-all entry always come after the window entries, so they
        ' never shift a window item's Index.
        MenuItemWindow.MenuItems.Add("ウインドウを全て閉じる", New System.EventHandler(AddressOf WindowMenuAllClose))
    End Sub

    Private Sub MenuItemWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemWindow.Click
        ' The menu is rebuilt each time it is opened, so it matches the windows currently in the
        ' list.
        Call DisposeItaijiRuijiForm()
    End Sub

    'ウインドウ > ウインドウを全て閉じる
    Private Sub WindowMenuAllClose(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Cursor.Current = Cursors.WaitCursor
        Dim i As Integer = 0
        Dim h As FormItaijiRuiji
        ' Each window is closed and disposed from last to first; the list is then emptied and the
        ' menu reset to just the separator and the close-all entry.
        For i = aryItaijiRuijiForm.Count - 1 To 0 Step -1
            h = CType(aryItaijiRuijiForm.Item(i), FormItaijiRuiji)
            h.Close()
            h.Dispose()
        Next
        aryItaijiRuijiForm.Clear()
        MenuItemWindow.MenuItems.Clear()
        'Window Menu > ウインドウを全て閉じる
        MenuItemWindow.MenuItems.Add("-")
        MenuItemWindow.MenuItems.Add("ウインドウを全て閉じる", New System.EventHandler(AddressOf WindowMenuAllClose))
        Cursor.Current = Cursors.Default
    End Sub

    'ウインドウ > 選択した異体字ルイジウインドウを呼び出す
    Private Sub ActiveWindowMenuList(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim m As MenuItem = CType(sender, MenuItem)
        ' Because the menu lists windows in reverse, with open windows A, B and C the menu shows
        ' C, B, A; clicking B at Index 1 gives 3 - 1 - 1 = 1, which is B.
        Dim h As FormItaijiRuiji = CType(aryItaijiRuijiForm(aryItaijiRuijiForm.Count - m.Index - 1), FormItaijiRuiji)
        h.Activate()
        ' The window is restored to Normal after activation so a minimized window comes back into
        ' view.
        h.WindowState = FormWindowState.Normal
    End Sub

#End Region

End Class
