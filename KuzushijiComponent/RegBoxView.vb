Option Strict Off
Option Explicit On

''' <summary>
''' 録字箱の一覧。Count 行の RegBoxControl を縦に並べ、AutoScroll で上下に送る。
''' 行の選択 (SelectNumber)、メモの編集終了 (ButtonSave_Click) などを FormRegBox へ知らせる。
''' </summary>
Public Class RegBoxView
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'RegBoxView
        '
        Me.Name = "RegBoxView"
        Me.Size = New System.Drawing.Size(677, 262)

    End Sub

#End Region

#Region " 定数・メンバ変数 "
    ' 1 行の高さ (KuzushijiControl の高さ 150 + 上下 1)
    Private Const ROW_HEIGHT As Integer = 152
    ' 右端に縦スクロールバーの分だけ空ける (FormRegBox の見出しボタンと同じ)
    Private Const RIGHT_SPACE As Integer = 18

    Private m_nCount As Integer = 0
    ''' <summary>
    ''' A bound of -1 declares an empty array, so the first Count assignment's disposal loop runs
    ''' zero times.
    ''' </summary>
    Private m_RegBoxList(-1) As RegBoxControl
    ''' <summary>
    ''' -1 means no row is selected.
    ''' </summary>
    Private m_nSelectNumber As Integer = -1
    ''' <summary>
    ''' 行の作り直し中は True。破棄する行のメモから ButtonSave_Click を出さないため。
    ''' </summary>
    Private m_bRebuild As Boolean = False
#End Region

#Region " イベント "
    ''' <summary>
    ''' 文字列がドロップされた。
    ''' </summary>
    Public Event RegViewDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    ''' <summary>
    ''' 行 (またはそのチェックボックス) がクリックされた。SelectNumber とチェック状態は変更済み。
    ''' </summary>
    Public Event RegBoxViewClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' メモ欄がクリックされた (編集開始)。
    ''' </summary>
    Public Event RegBoxMemoClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Carries the row selected when the key was processed, or -1 when none is.
    ''' </summary>
    Public Event RegBoxViewProcessDialogKey(ByVal nNumber As Integer, ByVal keyData As System.Windows.Forms.Keys)
    ''' <summary>
    ''' メモの編集が終わった (メモ欄からフォーカスが離れた)。FormRegBox はここでメモを保存する。
    ''' </summary>
    Public Event ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RegBoxViewPictureDoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RegBoxViewMotoji1DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RegBoxViewMotoji2DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event RegBoxViewMotoji3DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region " プロパティ "
    ''' <summary>
    ''' 行数。設定すると行を作り直し、選択を解除して先頭を表示する。
    ''' </summary>
    Public Property Count() As Integer
        Get
            Return m_nCount
        End Get
        Set(ByVal Value As Integer)
            Dim i As Integer
            Dim row As RegBoxControl

            ' Set before the old rows are disposed, because disposing a row whose memo has focus
            ' can raise that memo's Leave.
            m_bRebuild = True
            Me.SuspendLayout()

            ' 前の行を破棄
            For i = 0 To m_RegBoxList.GetUpperBound(0)
                ' Disposing each row also removes it from Controls.
                m_RegBoxList(i).Dispose()
            Next

            ' While the view is scrolled, child locations are offset by the scroll position;
            ' resetting it first makes i * ROW_HEIGHT the row's offset from the top of the
            ' content.
            Me.AutoScrollPosition = New Point(0, 0)

            m_nCount = Value
            ' Old selection indices refer to disposed rows, so they are dropped without touching
            ' those rows.
            m_nSelectNumber = -1
            ' An upper bound of Count - 1 gives exactly Count rows; Count 0 gives an empty array.
            ReDim m_RegBoxList(m_nCount - 1)

            For i = 0 To m_nCount - 1
                row = New RegBoxControl
                row.Name = "RegBoxControl" & CStr(i)
                ' TabIndex follows the row order, so Tab moves down the list.
                row.TabIndex = i
                ' Row i starts at i * 152, so row 3 is at 456; the width leaves RIGHT_SPACE for
                ' the scrollbar and is never negative.
                row.SetBounds(0, i * ROW_HEIGHT, Math.Max(0, Me.Width - RIGHT_SPACE), ROW_HEIGHT)
                ' Shared handlers find the row number by its position in m_RegBoxList.
                AddHandler row.RowClick, AddressOf Row_Click
                AddHandler row.RowMemoClick, AddressOf Row_MemoClick
                AddHandler row.RowMemoLeave, AddressOf Row_MemoLeave
                AddHandler row.RowPictureDoubleClick, AddressOf Row_PictureDoubleClick
                AddHandler row.RowMotoji1DoubleClick, AddressOf Row_Motoji1DoubleClick
                AddHandler row.RowMotoji2DoubleClick, AddressOf Row_Motoji2DoubleClick
                AddHandler row.RowMotoji3DoubleClick, AddressOf Row_Motoji3DoubleClick
                m_RegBoxList(i) = row
            Next
            ' All rows are added in one batch while layout is suspended.
            Me.Controls.AddRange(m_RegBoxList)

            ' ResumeLayout(True) lays out immediately, so the scroll extent covers the new rows.
            Me.ResumeLayout(True)
            ' Cleared only after the new rows exist; any Leave from here on comes from a real
            ' edit.
            m_bRebuild = False
        End Set
    End Property

    ''' <summary>
    ''' 選択中の行の番号 (-1 は選択なし)。設定すると行の背景で選択を示す。
    ''' </summary>
    Public Property SelectNumber() As Integer
        Get
            Return m_nSelectNumber
        End Get
        Set(ByVal Value As Integer)
            ' The old row is cleared only if its index is in range.
            If m_nSelectNumber >= 0 AndAlso m_nSelectNumber < m_nCount Then
                m_RegBoxList(m_nSelectNumber).Selected = False
            End If
            ' Any value is stored, but out-of-range values, including -1, highlight no row.
            m_nSelectNumber = Value
            If m_nSelectNumber >= 0 AndAlso m_nSelectNumber < m_nCount Then
                m_RegBoxList(m_nSelectNumber).Selected = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' 行の配列 (0 から Count - 1)。
    ''' </summary>
    Public ReadOnly Property RegBoxList() As RegBoxControl()
        Get
            Return m_RegBoxList
        End Get
    End Property
#End Region

#Region " Public 関数 "
    ''' <summary>
    ''' 選択中の行が見えるようにスクロールする。
    ''' </summary>
    Public Sub AutoSelectScroll()
        If m_nSelectNumber >= 0 AndAlso m_nSelectNumber < m_nCount Then
            ' ScrollControlIntoView moves the scroll position only as far as needed to show the
            ' row.
            Me.ScrollControlIntoView(m_RegBoxList(m_nSelectNumber))
        End If
    End Sub
#End Region

#Region " レイアウト・キー・ドラッグ "
    ''' <summary>
    ''' 幅が変わったら行の幅を合わせる (メモ欄は行の中で広がる)。
    ''' </summary>
    Private Sub RegBoxView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim i As Integer

        Me.SuspendLayout()
        For i = 0 To m_nCount - 1
            ' Each width change raises the row's Resize, which resizes its memo boxes.
            m_RegBoxList(i).Width = Math.Max(0, Me.Width - RIGHT_SPACE)
        Next
        Me.ResumeLayout(True)
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Raised before default handling for every key that reaches dialog-key processing, such as
        ' arrows, Tab and Enter; the base call's result still decides whether the key is consumed.
        RaiseEvent RegBoxViewProcessDialogKey(m_nSelectNumber, keyData)
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub RegBoxView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        ' Only text is accepted, shown as a copy; anything else gets the no-drop effect.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub RegBoxView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        ' The view itself is passed as sender; the dropped text is in e.Data.
        RaiseEvent RegViewDragDrop(Me, e)
    End Sub
#End Region

#Region " 行のイベント "
    Private Sub Row_Click(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
        ' IndexOf finds the row's position by reference.
        Dim nNumber As Integer = Array.IndexOf(m_RegBoxList, row)

        ' Selecting before raising lets handlers read the new SelectNumber; for a check-box click
        ' the box has already toggled.
        Me.SelectNumber = nNumber
        RaiseEvent RegBoxViewClick(nNumber, sender, e)
    End Sub

    Private Sub Row_MemoClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
        Dim nNumber As Integer = Array.IndexOf(m_RegBoxList, row)

        ' Clicking into a memo also selects its row before the event goes out.
        Me.SelectNumber = nNumber
        RaiseEvent RegBoxMemoClick(nNumber, sender, e)
    End Sub

    Private Sub Row_MemoLeave(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
        If m_bRebuild Then Return
        ' Only the memo text box and its event arguments are passed on; the row number is not
        ' included.
        RaiseEvent ButtonSave_Click(sender, e)
    End Sub

    Private Sub Row_PictureDoubleClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
        ' The double-click events pass the row number and do not change SelectNumber themselves.
        RaiseEvent RegBoxViewPictureDoubleClick(Array.IndexOf(m_RegBoxList, row), sender, e)
    End Sub

    Private Sub Row_Motoji1DoubleClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent RegBoxViewMotoji1DoubleClick(Array.IndexOf(m_RegBoxList, row), sender, e)
    End Sub

    Private Sub Row_Motoji2DoubleClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent RegBoxViewMotoji2DoubleClick(Array.IndexOf(m_RegBoxList, row), sender, e)
    End Sub

    Private Sub Row_Motoji3DoubleClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent RegBoxViewMotoji3DoubleClick(Array.IndexOf(m_RegBoxList, row), sender, e)
    End Sub
#End Region

End Class
