Option Strict Off
Option Explicit On

''' <summary>
''' 項目の背景色 (認識結果の表示に使う色)。
''' KuzushijiView.KuzushijiControlBackColor に設定する。
''' </summary>
Public Enum BackGrand
    ''' <summary>
    ''' Value 2 does not collide with eKuzushijiView (0) or eHistoricalView (1); because
    ''' GetItemBackColor compares integers and Option Strict is off, it can be passed where
    ''' eKuzushijiControlBackColor is expected.
    ''' </summary>
    UmishibaColor = 2
End Enum

''' <summary>
''' くずし字の一覧表示。Count 個の KuzushijiControl を幅いっぱいに折り返して並べ、
''' 縦スクロールバー vsbar で上下に送る。
''' </summary>
Public Class KuzushijiView
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' 項目の背景色 (異体字検索と類似字検索で色を分ける)。
    ''' BackGrand.UmishibaColor もこの型の値として受け付ける。
    ''' </summary>
    Public Enum eKuzushijiControlBackColor
        ''' <summary>
        ''' Default; the cream color it maps to is also the fallback for any value GetItemBackColor
        ''' does not recognise.
        ''' </summary>
        eKuzushijiView = 0
        eHistoricalView = 1
    End Enum

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        ReDim m_KuzushijiList(0)
        ' The one-element array created just above gives Count's disposal loop an array to walk;
        ' laying out now with no items disables the scrollbar and sets its value to 0.
        Me.LayoutItems()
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

    ''' <summary>
    ''' 縦スクロールバー。呼び出し側が Show / Hide する。
    ''' </summary>
    Public WithEvents vsbar As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' 項目を並べる領域 (スクロールバーを除いた部分)。
    ''' </summary>
    Private WithEvents m_panelBase As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.vsbar = New System.Windows.Forms.VScrollBar
        Me.m_panelBase = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'm_panelBase
        '
        Me.m_panelBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_panelBase.Location = New System.Drawing.Point(0, 0)
        Me.m_panelBase.Name = "m_panelBase"
        Me.m_panelBase.Size = New System.Drawing.Size(383, 150)
        Me.m_panelBase.TabIndex = 0
        '
        'vsbar
        '
        Me.vsbar.Dock = System.Windows.Forms.DockStyle.Right
        Me.vsbar.Location = New System.Drawing.Point(383, 0)
        Me.vsbar.Name = "vsbar"
        Me.vsbar.Size = New System.Drawing.Size(17, 150)
        Me.vsbar.TabIndex = 1
        '
        'KuzushijiView
        '
        Me.Controls.Add(Me.m_panelBase)
        Me.Controls.Add(Me.vsbar)
        Me.Name = "KuzushijiView"
        Me.Size = New System.Drawing.Size(400, 150)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " 定数・メンバ変数 "
    ' 項目 1 件の大きさ (KuzushijiControl と同じ)
    Private Const ITEM_WIDTH As Integer = 80
    ''' <summary>
    ''' Must match KuzushijiControl's 80x150 size, because positions are computed from these
    ''' constants rather than from the items' actual sizes.
    ''' </summary>
    Private Const ITEM_HEIGHT As Integer = 150

    ''' <summary>
    ''' Declared Short, so the item count cannot exceed 32767.
    ''' </summary>
    Private m_nCount As Short = 0
    ''' <summary>
    ''' 上限 Count の配列。0 から Count - 1 に項目が入り、最後の要素は空。
    ''' </summary>
    Private m_KuzushijiList() As KuzushijiControl
    ''' <summary>
    ''' Stays -1 until a non-empty Count is set.
    ''' </summary>
    Private m_nSelectControl As Integer = -1
    Private m_nBackColor As eKuzushijiControlBackColor = eKuzushijiControlBackColor.eKuzushijiView
#End Region

#Region " イベント "
    ' nNumber は項目の番号、sender は押された子コントロール、e はその子コントロール基準の座標
    Public Event KuzushijiViewFormMouseDown(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' The number is the item's index in KuzushijiList; the double-click events carry no mouse
    ''' coordinates.
    ''' </summary>
    Public Event KuzushijiViewPictureDoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event KuzushijiViewMotoji1DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event KuzushijiViewMotoji2DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event KuzushijiViewMotoji3DoubleClick(ByVal nNumber As Integer, ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region " プロパティ "
    ''' <summary>
    ''' 項目数。設定すると項目を作り直し、先頭の項目を選択状態にする。
    ''' </summary>
    Public Property Count() As Short
        Get
            Return m_nCount
        End Get
        Set(ByVal Value As Short)
            Dim i As Integer
            Dim ctrl As KuzushijiControl
            Dim aryAdd() As KuzushijiControl

            ' The panel's layout is suspended while items are removed and added, so it is not
            ' recomputed once per control.
            Me.m_panelBase.SuspendLayout()

            ' 前の項目を破棄
            For i = 0 To m_KuzushijiList.GetUpperBound(0)
                ' The null check is needed because the last element is always empty, and before
                ' the first Count it is the only element.
                If Not m_KuzushijiList(i) Is Nothing Then
                    ' Disposing each old item also removes it from m_panelBase.Controls, so after
                    ' AddRange the panel holds only the new items.
                    m_KuzushijiList(i).Dispose()
                End If
            Next

            m_nCount = Value
            ' An upper bound of Count gives Count + 1 slots; items fill 0 to Count - 1 and the
            ' last stays Nothing, so Count 0 leaves a single empty slot.
            ReDim m_KuzushijiList(m_nCount)
            ' aryAdd holds exactly the items; for Count 0 its upper bound is -1, an empty array,
            ' and AddRange adds nothing.
            ReDim aryAdd(m_nCount - 1)

            For i = 0 To m_nCount - 1
                ctrl = New KuzushijiControl
                ctrl.Name = "KuzushijiControl" & CStr(i)
                ctrl.BackColor = GetItemBackColor(m_nBackColor)
                ' Items start hidden; MoveItems shows only those in rows that overlap the panel.
                ctrl.Visible = False
                ' Every item's events go to shared handlers, which find the item's number by its
                ' position in m_KuzushijiList.
                AddHandler ctrl.ItemMouseDown, AddressOf Item_MouseDown
                AddHandler ctrl.ItemClick, AddressOf Item_Click
                AddHandler ctrl.ItemPictureDoubleClick, AddressOf Item_PictureDoubleClick
                AddHandler ctrl.ItemMotoji1DoubleClick, AddressOf Item_Motoji1DoubleClick
                AddHandler ctrl.ItemMotoji2DoubleClick, AddressOf Item_Motoji2DoubleClick
                AddHandler ctrl.ItemMotoji3DoubleClick, AddressOf Item_Motoji3DoubleClick
                m_KuzushijiList(i) = ctrl
                aryAdd(i) = ctrl
            Next
            ' Added in one batch from aryAdd because m_KuzushijiList also holds the trailing empty
            ' slot.
            Me.m_panelBase.Controls.AddRange(aryAdd)

            ' 新しい結果は先頭から表示し、先頭の項目を選択しておく
            m_nSelectControl = -1
            ' The selection was reset just above so SetSelect does not try to clear an index in
            ' the disposed list; the scroll value is reset before layout so new results start at
            ' the top.
            Me.vsbar.Value = 0
            If m_nCount > 0 Then
                Me.SetSelect(0)
            End If

            ' Places the new items and sets the scrollbar range for the new count before the panel
            ' resumes layout.
            Me.LayoutItems()
            Me.m_panelBase.ResumeLayout(False)
        End Set
    End Property

    ''' <summary>
    ''' 項目の配列 (上限は Count)。
    ''' </summary>
    Public ReadOnly Property KuzushijiList() As KuzushijiControl()
        Get
            ' Returns the internal array itself, with Count + 1 elements whose last one is
            ' Nothing; changes made through it affect the view.
            Return m_KuzushijiList
        End Get
    End Property

    ''' <summary>
    ''' 選択中の項目の番号。選択がなければ負の値。
    ''' </summary>
    Public ReadOnly Property SelectControl() As Integer
        Get
            Return m_nSelectControl
        End Get
    End Property

    ''' <summary>
    ''' 項目の背景色。すでにある項目にもすぐ反映する。
    ''' </summary>
    Public Property KuzushijiControlBackColor() As eKuzushijiControlBackColor
        Get
            Return m_nBackColor
        End Get
        Set(ByVal Value As eKuzushijiControlBackColor)
            Dim i As Integer

            m_nBackColor = Value
            ' Only indices 0 to Count - 1 are touched, so the empty last slot is skipped.
            For i = 0 To m_nCount - 1
                m_KuzushijiList(i).BackColor = GetItemBackColor(m_nBackColor)
            Next
        End Set
    End Property
#End Region

#Region " Public 関数 "
    ''' <summary>
    ''' すべての項目を描き直す (CheckMark を変えた後など)。
    ''' </summary>
    Public Sub doForceRedraw()
        ' Invalidate(True) includes the children, so each item's OnPaint and picture Paint run
        ' again, and Update paints them now instead of waiting for the message loop.
        Me.Invalidate(True)
        Me.Update()
    End Sub

    ''' <summary>
    ''' 今の幅で項目を並べ直す。
    ''' </summary>
    Public Sub doForceResize()
        ' Recomputes columns, positions and scroll range from the current panel size, then
        ' repaints the view and all items.
        Me.LayoutItems()
        Me.Invalidate(True)
    End Sub
#End Region

#Region " 内部処理 "
    ''' <summary>
    ''' 背景色の種類から実際の色を決める。
    ''' </summary>
    Private Shared Function GetItemBackColor(ByVal nBackColor As eKuzushijiControlBackColor) As Color
        ' Comparing as integers lets BackGrand.UmishibaColor (2) match even though it is not a
        ' member of eKuzushijiControlBackColor; eKuzushijiView (0) and any unknown value fall
        ' through to the cream color.
        Select Case CInt(nBackColor)
            Case CInt(eKuzushijiControlBackColor.eHistoricalView)
                Return Color.FromArgb(224, 236, 255)       ' 薄い青
            Case CInt(BackGrand.UmishibaColor)
                Return Color.FromArgb(216, 240, 224)       ' 薄い緑
            Case Else
                Return Color.FromArgb(255, 246, 220)       ' 薄いクリーム色 (eKuzushijiView)
        End Select
    End Function

    Private Sub SetSelect(ByVal nNumber As Integer)
        ' The old index is cleared only when it is in range, so -1 or an index beyond a shrunk
        ' list is skipped.
        If m_nSelectControl >= 0 AndAlso m_nSelectControl < m_nCount Then
            m_KuzushijiList(m_nSelectControl).Selected = False
        End If
        m_nSelectControl = nNumber
        ' nNumber must be 0 to Count - 1; it is stored before the item is marked, so SelectControl
        ' and the drawn frame agree.
        m_KuzushijiList(m_nSelectControl).Selected = True
    End Sub

    ''' <summary>
    ''' 列数を幅から決めて項目を格子状に並べ、スクロールバーの範囲を合わせる。
    ''' </summary>
    Private Sub LayoutItems()
        Dim nCols As Integer
        Dim nRows As Integer
        Dim nTotal As Integer
        Dim nView As Integer

        ' At least one column even when the panel is narrower than one item; for example, a width
        ' of 383 gives 383 \ 80 = 4 columns.
        nCols = Math.Max(1, Me.m_panelBase.ClientSize.Width \ ITEM_WIDTH)
        ' Rounds up: 10 items in 4 columns give (10 + 3) \ 4 = 3 rows, so 3 * 150 = 450 pixels of
        ' content.
        nRows = (m_nCount + nCols - 1) \ nCols
        nTotal = nRows * ITEM_HEIGHT
        nView = Me.m_panelBase.ClientSize.Height

        ' Scrolls only when the content is taller than the panel; a panel with zero height also
        ' disables the scrollbar.
        If nView > 0 And nTotal > nView Then
            Me.vsbar.Minimum = 0
            ' With Maximum 449 and LargeChange 150 the largest value the user can reach is 449 -
            ' 150 + 1 = 300, which equals nTotal - nView, so the last row ends exactly at the
            ' panel bottom.
            Me.vsbar.Maximum = nTotal - 1
            Me.vsbar.LargeChange = nView
            ' One arrow click moves 30 pixels, a fifth of an item.
            Me.vsbar.SmallChange = ITEM_HEIGHT \ 5
            ' A wider panel means fewer rows, which can leave the old value past the end; it is
            ' clamped to the last full page.
            If Me.vsbar.Value > nTotal - nView Then
                Me.vsbar.Value = nTotal - nView
            End If
            Me.vsbar.Enabled = True
        Else
            ' When everything fits, resetting to 0 puts the first row back at the top.
            Me.vsbar.Value = 0
            Me.vsbar.Enabled = False
        End If

        ' Items are moved even when the scroll value is unchanged, because the column count may
        ' have changed.
        Me.MoveItems()
    End Sub

    ''' <summary>
    ''' スクロール位置に合わせて項目を動かす。
    ''' </summary>
    Private Sub MoveItems()
        Dim i As Integer
        Dim nCols As Integer
        Dim nTop As Integer
        Dim nY As Integer

        ' Same column formula as LayoutItems; the two must agree or items land outside the scroll
        ' range.
        nCols = Math.Max(1, Me.m_panelBase.ClientSize.Width \ ITEM_WIDTH)
        ' The scroll value is used directly as a pixel offset from the top of the content.
        nTop = Me.vsbar.Value

        Me.m_panelBase.SuspendLayout()
        For i = 0 To m_nCount - 1
            ' Items that have already been disposed are skipped.
            If Not m_KuzushijiList(i).IsDisposed Then
                ' Example with 4 columns and scroll value 300: item 5 is in row 1, column 1, so it
                ' goes to (80, 150 - 300) = (80, -150) and is hidden, since -150 + 150 is not
                ' above 0.
                nY = (i \ nCols) * ITEM_HEIGHT - nTop
                m_KuzushijiList(i).Location = New Point((i Mod nCols) * ITEM_WIDTH, nY)
                ' 見えている行の項目だけ表示する (項目が多いとき、ウィンドウを作る数を抑える)
                m_KuzushijiList(i).Visible = (nY + ITEM_HEIGHT > 0 And nY < Me.m_panelBase.ClientSize.Height)
            End If
        Next
        Me.m_panelBase.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The panel fills the view beside the docked scrollbar, so every resize of the view arrives
    ''' here.
    ''' </summary>
    Private Sub m_panelBase_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_panelBase.Resize
        Me.LayoutItems()
    End Sub

    ''' <summary>
    ''' Scrolling only shifts items; the row count and scroll range stay the same.
    ''' </summary>
    Private Sub vsbar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsbar.ValueChanged
        Me.MoveItems()
    End Sub
#End Region

#Region " 項目のイベント "
    ' 押された項目を選択してから外へ知らせる (右クリックメニューは SelectControl を使う)
    Private Sub Item_MouseDown(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' IndexOf finds the item's position by reference.
        Dim nNumber As Integer = Array.IndexOf(m_KuzushijiList, ctrl)

        ' Selecting before raising the event lets a handler read SelectControl for the item just
        ' pressed, for any mouse button.
        Me.SetSelect(nNumber)
        RaiseEvent KuzushijiViewFormMouseDown(nNumber, sender, e)
    End Sub

    Private Sub Item_Click(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
        ' A click only selects; no public event is raised for it.
        Me.SetSelect(Array.IndexOf(m_KuzushijiList, ctrl))
    End Sub

    Private Sub Item_PictureDoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
        ' The double-click events do not select by themselves; Item_MouseDown has already run for
        ' each press, so the item is selected when a double-click arrives.
        RaiseEvent KuzushijiViewPictureDoubleClick(Array.IndexOf(m_KuzushijiList, ctrl), sender, e)
    End Sub

    Private Sub Item_Motoji1DoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent KuzushijiViewMotoji1DoubleClick(Array.IndexOf(m_KuzushijiList, ctrl), sender, e)
    End Sub

    Private Sub Item_Motoji2DoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent KuzushijiViewMotoji2DoubleClick(Array.IndexOf(m_KuzushijiList, ctrl), sender, e)
    End Sub

    Private Sub Item_Motoji3DoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent KuzushijiViewMotoji3DoubleClick(Array.IndexOf(m_KuzushijiList, ctrl), sender, e)
    End Sub
#End Region

End Class
