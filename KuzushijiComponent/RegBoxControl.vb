Option Strict Off
Option Explicit On

''' <summary>
''' 録字箱 (RegBoxView) の 1 行。左から チェックボックスと設定日、くずし字 (KuzushijiControl)、
''' メモ1、メモ2 を並べる。列の位置は FormRegBox の見出しボタン (設定日 72、くずし字 96、
''' 残りをメモ1・メモ2 で半分ずつ) に合わせてある。
''' </summary>
Public Class RegBoxControl
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' The designer layout is 668 wide; RegBoxControl_Resize recomputes the memo boxes whenever the
    ''' owner sets another width.
    ''' </summary>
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

    ''' <summary>
    ''' At x 28 and 16 pixels wide, the check box is centred over the 72-pixel date column, since 28
    ''' + 8 = 36.
    ''' </summary>
    Friend WithEvents CheckBoxSelect As System.Windows.Forms.CheckBox
    Friend WithEvents LabelRegDate As System.Windows.Forms.Label
    ''' <summary>
    ''' The embedded item keeps its 80x150 size at x 80, inside the 96-pixel kuzushiji column; the
    ''' row is 152 tall, leaving 1 pixel above and below it.
    ''' </summary>
    Friend WithEvents KuzushijiControl1 As KuzushijiComponent.KuzushijiControl
    Friend WithEvents TextBoxMemo1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMemo2 As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CheckBoxSelect = New System.Windows.Forms.CheckBox
        Me.LabelRegDate = New System.Windows.Forms.Label
        Me.KuzushijiControl1 = New KuzushijiComponent.KuzushijiControl
        Me.TextBoxMemo1 = New System.Windows.Forms.TextBox
        Me.TextBoxMemo2 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'CheckBoxSelect
        '
        Me.CheckBoxSelect.Location = New System.Drawing.Point(28, 8)
        Me.CheckBoxSelect.Name = "CheckBoxSelect"
        Me.CheckBoxSelect.Size = New System.Drawing.Size(16, 16)
        Me.CheckBoxSelect.TabIndex = 0
        '
        'LabelRegDate
        '
        Me.LabelRegDate.Location = New System.Drawing.Point(0, 30)
        Me.LabelRegDate.Name = "LabelRegDate"
        Me.LabelRegDate.Size = New System.Drawing.Size(72, 16)
        Me.LabelRegDate.TabIndex = 1
        Me.LabelRegDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KuzushijiControl1
        '
        Me.KuzushijiControl1.Location = New System.Drawing.Point(80, 1)
        Me.KuzushijiControl1.Name = "KuzushijiControl1"
        Me.KuzushijiControl1.Size = New System.Drawing.Size(80, 150)
        Me.KuzushijiControl1.TabIndex = 2
        Me.KuzushijiControl1.TabStop = False
        '
        'TextBoxMemo1
        '
        Me.TextBoxMemo1.AcceptsReturn = True
        Me.TextBoxMemo1.Location = New System.Drawing.Point(170, 4)
        Me.TextBoxMemo1.Multiline = True
        Me.TextBoxMemo1.Name = "TextBoxMemo1"
        Me.TextBoxMemo1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxMemo1.Size = New System.Drawing.Size(246, 144)
        Me.TextBoxMemo1.TabIndex = 3
        '
        'TextBoxMemo2
        '
        Me.TextBoxMemo2.AcceptsReturn = True
        Me.TextBoxMemo2.Location = New System.Drawing.Point(420, 4)
        Me.TextBoxMemo2.Multiline = True
        Me.TextBoxMemo2.Name = "TextBoxMemo2"
        Me.TextBoxMemo2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxMemo2.Size = New System.Drawing.Size(246, 144)
        Me.TextBoxMemo2.TabIndex = 4
        '
        'RegBoxControl
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.CheckBoxSelect)
        Me.Controls.Add(Me.LabelRegDate)
        Me.Controls.Add(Me.KuzushijiControl1)
        Me.Controls.Add(Me.TextBoxMemo1)
        Me.Controls.Add(Me.TextBoxMemo2)
        Me.Name = "RegBoxControl"
        Me.Size = New System.Drawing.Size(668, 152)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " 定数・メンバ変数 "
    ' メモ欄の左端 (設定日 72 + くずし字 96)
    Private Const MEMO_LEFT As Integer = 168

    Private m_bSelected As Boolean = False
#End Region

#Region " イベント (部品内) "
    ' row はこの行。RegBoxView が行番号に直して外へ出す。
    Friend Event RowClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' RowMemoLeave has no number-carrying public counterpart; RegBoxView turns it into its save
    ''' event.
    ''' </summary>
    Friend Event RowMemoClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event RowMemoLeave(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event RowPictureDoubleClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event RowMotoji1DoubleClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event RowMotoji2DoubleClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event RowMotoji3DoubleClick(ByVal row As RegBoxControl, ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region " プロパティ "
    ''' <summary>
    ''' 設定日 (yyyy/MM/dd の文字列)。表示だけで、編集はしない (保存されるのはメモだけ)。
    ''' </summary>
    Public Property RegDateText() As String
        Get
            Return Me.LabelRegDate.Text
        End Get
        Set(ByVal Value As String)
            Me.LabelRegDate.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' The memo text lives only in the text boxes, which accept Enter as a newline and scroll
    ''' vertically.
    ''' </summary>
    Public Property Memo1Text() As String
        Get
            Return Me.TextBoxMemo1.Text
        End Get
        Set(ByVal Value As String)
            Me.TextBoxMemo1.Text = Value
        End Set
    End Property

    Public Property Memo2Text() As String
        Get
            Return Me.TextBoxMemo2.Text
        End Get
        Set(ByVal Value As String)
            Me.TextBoxMemo2.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' 行のチェックボックス (削除・印刷の対象)。
    ''' </summary>
    Public Property SelectCheckBox() As Boolean
        Get
            ' The user can toggle the box directly, so reading returns its current visible state.
            Return Me.CheckBoxSelect.Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.CheckBoxSelect.Checked = Value
        End Set
    End Property

    ''' <summary>
    ''' くずし字の表示欄。
    ''' </summary>
    Public ReadOnly Property KuzushijiCtrl() As KuzushijiControl
        Get
            ' Exposes the embedded item so owners can set its image, texts and check mark
            ' directly.
            Return Me.KuzushijiControl1
        End Get
    End Property

    ''' <summary>
    ''' 選択中の行は背景を色付けする (RegBoxView が設定する)。
    ''' </summary>
    Friend Property Selected() As Boolean
        Get
            Return m_bSelected
        End Get
        Set(ByVal Value As Boolean)
            m_bSelected = Value
            ' The date label has no BackColor of its own, so it shows the row color too; the memo
            ' boxes keep their own background.
            If m_bSelected Then
                Me.BackColor = Color.FromArgb(204, 228, 255)
            Else
                Me.BackColor = SystemColors.Window
            End If
        End Set
    End Property
#End Region

#Region " レイアウト・描画 "
    ''' <summary>
    ''' 幅が変わったらメモ欄の幅を合わせる。メモ1とメモ2で残りを半分ずつ使う。
    ''' </summary>
    Private Sub RegBoxControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim nHalf As Integer

        ' Each memo gets half the width right of the kuzushiji column, at least 8 pixels; for
        ' example, a width of 668 gives (668 - 168) \ 2 = 250.
        nHalf = Math.Max(8, (Me.Width - MEMO_LEFT) \ 2)
        ' With a half of 250, memo 1 sits at x 170 and is 246 wide and memo 2 at x 420, matching
        ' the designer; a height of 152 gives 144-pixel boxes with 4 pixels above and below.
        Me.TextBoxMemo1.SetBounds(MEMO_LEFT + 2, 4, nHalf - 4, Me.Height - 8)
        Me.TextBoxMemo2.SetBounds(MEMO_LEFT + nHalf + 2, 4, nHalf - 4, Me.Height - 8)
    End Sub

    ''' <summary>
    ''' 行の下に区切り線を引く。
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' Drawn on the last pixel row, so rows stacked 152 pixels apart show one line between each
        ' pair.
        e.Graphics.DrawLine(SystemPens.ControlDark, 0, Me.Height - 1, Me.Width, Me.Height - 1)
    End Sub
#End Region

#Region " マウス・フォーカス "
    ' チェックボックスは Click の時点で状態が変わっている
    Private Sub RegBoxControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.Click, CheckBoxSelect.Click, LabelRegDate.Click
        ' The row itself, its check box and its date label share this handler.
        RaiseEvent RowClick(Me, sender, e)
    End Sub

    Private Sub KuzushijiControl1_ItemClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiControl1.ItemClick
        ' A click anywhere on the embedded item also counts as a row click, so hitting any part
        ' selects the row.
        RaiseEvent RowClick(Me, sender, e)
    End Sub

    Private Sub TextBoxMemo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMemo1.Click, TextBoxMemo2.Click
        ' A click into a memo raises a separate event so owners can tell editing apart from
        ' selecting.
        RaiseEvent RowMemoClick(Me, sender, e)
    End Sub

    ' メモの編集が終わった (フォーカスが離れた)
    Private Sub TextBoxMemo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMemo1.Leave, TextBoxMemo2.Leave
        ' Fires whenever focus moves elsewhere, including to the other memo box in the same row.
        RaiseEvent RowMemoLeave(Me, sender, e)
    End Sub

    Private Sub KuzushijiControl1_ItemPictureDoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiControl1.ItemPictureDoubleClick
        ' Double-clicks on the item's parts are re-raised with the row in place of the item.
        RaiseEvent RowPictureDoubleClick(Me, sender, e)
    End Sub

    Private Sub KuzushijiControl1_ItemMotoji1DoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiControl1.ItemMotoji1DoubleClick
        RaiseEvent RowMotoji1DoubleClick(Me, sender, e)
    End Sub

    Private Sub KuzushijiControl1_ItemMotoji2DoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiControl1.ItemMotoji2DoubleClick
        RaiseEvent RowMotoji2DoubleClick(Me, sender, e)
    End Sub

    Private Sub KuzushijiControl1_ItemMotoji3DoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs) Handles KuzushijiControl1.ItemMotoji3DoubleClick
        RaiseEvent RowMotoji3DoubleClick(Me, sender, e)
    End Sub
#End Region

End Class
