Option Strict Off
Option Explicit On

''' <summary>
''' くずし字 1 件分の表示コントロール。上から辞書名、くずし字画像、もと字 3 つを並べる。
''' KuzushijiView の各項目 (KuzushijiList) と、RegBoxControl の画像欄 (KuzushijiCtrl) に使う。
''' 子コントロールの名前と位置は呼び出し側 (右クリックメニューの位置計算) が前提にしているので
''' 変えないこと。
''' </summary>
Public Class KuzushijiControl
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Builds the five child controls at fixed positions inside an 80x150 surface; the 8-pixel
    ''' margin left around them is where OnPaint draws the selection frame.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit dispose; it owns m_ToolTip, so
        ' the tooltip goes with it.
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
    ''' WithEvents is required for the Handles clauses below, which route the children's mouse
    ''' events into the item events.
    ''' </summary>
    Friend WithEvents LabelDictionary As System.Windows.Forms.Label
    Friend WithEvents PictureBoxKuzushiji As System.Windows.Forms.PictureBox
    Friend WithEvents LabelMotoji1 As System.Windows.Forms.Label
    Friend WithEvents LabelMotoji2 As System.Windows.Forms.Label
    Friend WithEvents LabelMotoji3 As System.Windows.Forms.Label
    ''' <summary>
    ''' Created with the components container, so it is disposed along with the control; its text
    ''' for the picture is set only in ResetToolTip.
    ''' </summary>
    Private m_ToolTip As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.LabelDictionary = New System.Windows.Forms.Label
        Me.PictureBoxKuzushiji = New System.Windows.Forms.PictureBox
        Me.LabelMotoji1 = New System.Windows.Forms.Label
        Me.LabelMotoji2 = New System.Windows.Forms.Label
        Me.LabelMotoji3 = New System.Windows.Forms.Label
        Me.m_ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'LabelDictionary
        '
        Me.LabelDictionary.Location = New System.Drawing.Point(8, 8)
        Me.LabelDictionary.Name = "LabelDictionary"
        Me.LabelDictionary.Size = New System.Drawing.Size(64, 16)
        Me.LabelDictionary.TabIndex = 0
        Me.LabelDictionary.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBoxKuzushiji
        '
        Me.PictureBoxKuzushiji.BackColor = System.Drawing.Color.White
        Me.PictureBoxKuzushiji.Location = New System.Drawing.Point(8, 24)
        Me.PictureBoxKuzushiji.Name = "PictureBoxKuzushiji"
        Me.PictureBoxKuzushiji.Size = New System.Drawing.Size(64, 64)
        Me.PictureBoxKuzushiji.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxKuzushiji.TabIndex = 1
        Me.PictureBoxKuzushiji.TabStop = False
        '
        'LabelMotoji1
        '
        Me.LabelMotoji1.Location = New System.Drawing.Point(8, 96)
        Me.LabelMotoji1.Name = "LabelMotoji1"
        Me.LabelMotoji1.Size = New System.Drawing.Size(64, 16)
        Me.LabelMotoji1.TabIndex = 2
        Me.LabelMotoji1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMotoji2
        '
        Me.LabelMotoji2.Location = New System.Drawing.Point(8, 112)
        Me.LabelMotoji2.Name = "LabelMotoji2"
        Me.LabelMotoji2.Size = New System.Drawing.Size(64, 16)
        Me.LabelMotoji2.TabIndex = 3
        Me.LabelMotoji2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelMotoji3
        '
        Me.LabelMotoji3.Location = New System.Drawing.Point(8, 128)
        Me.LabelMotoji3.Name = "LabelMotoji3"
        Me.LabelMotoji3.Size = New System.Drawing.Size(64, 16)
        Me.LabelMotoji3.TabIndex = 4
        Me.LabelMotoji3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'KuzushijiControl
        '
        Me.Controls.Add(Me.LabelDictionary)
        Me.Controls.Add(Me.PictureBoxKuzushiji)
        Me.Controls.Add(Me.LabelMotoji1)
        Me.Controls.Add(Me.LabelMotoji2)
        Me.Controls.Add(Me.LabelMotoji3)
        Me.Name = "KuzushijiControl"
        Me.Size = New System.Drawing.Size(80, 150)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " メンバ変数 "
    ''' <summary>
    ''' くずし字コード。呼び出し側が直接読むので Public のままにしておく。
    ''' </summary>
    Public m_strKuzushijiCode As String = ""
    ''' <summary>
    ''' Buffer for KuzushijiToolTip; it starts empty and reaches m_ToolTip only when ResetToolTip
    ''' runs.
    ''' </summary>
    Private m_strToolTip As String = ""
    ''' <summary>
    ''' True のとき画像の右上に登録済みの印を描く。
    ''' </summary>
    Private m_bCheckMark As Boolean = False
    ''' <summary>
    ''' True のとき選択枠を描く (KuzushijiView が設定する)。
    ''' </summary>
    Private m_bSelected As Boolean = False
#End Region

#Region " イベント (部品内) "
    ' sender は押された子コントロール (項目の余白なら項目自身)、e はその子コントロール基準の座標。
    ' ctrl はこの項目。KuzushijiView、RegBoxControl が番号に直して外へ出す。
    Friend Event ItemMouseDown(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Click and mouse-down come from the control itself and all five children; each double-click
    ''' event comes from exactly one child, and the dictionary label raises none.
    ''' </summary>
    Friend Event ItemClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event ItemPictureDoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event ItemMotoji1DoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event ItemMotoji2DoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Event ItemMotoji3DoubleClick(ByVal ctrl As KuzushijiControl, ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region " プロパティ "
    ''' <summary>
    ''' Thin wrapper over the public field, so writing either the property or the field changes the
    ''' same string; the code is never drawn.
    ''' </summary>
    Public Property KuzushijiCode() As String
        Get
            Return m_strKuzushijiCode
        End Get
        Set(ByVal Value As String)
            m_strKuzushijiCode = Value
        End Set
    End Property

    ''' <summary>
    ''' 辞書名 (上段のラベル)。
    ''' </summary>
    Public Property DictionaryText() As String
        Get
            ' The text lives only in the label, with no backing field, so reading returns whatever
            ' the label currently shows.
            Return Me.LabelDictionary.Text
        End Get
        Set(ByVal Value As String)
            Me.LabelDictionary.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern for the three original-character labels, which are stacked 16 pixels apart at y
    ''' 96, 112 and 128.
    ''' </summary>
    Public Property Motoji1Text() As String
        Get
            Return Me.LabelMotoji1.Text
        End Get
        Set(ByVal Value As String)
            Me.LabelMotoji1.Text = Value
        End Set
    End Property

    Public Property Motoji2Text() As String
        Get
            Return Me.LabelMotoji2.Text
        End Get
        Set(ByVal Value As String)
            Me.LabelMotoji2.Text = Value
        End Set
    End Property

    Public Property Motoji3Text() As String
        Get
            Return Me.LabelMotoji3.Text
        End Get
        Set(ByVal Value As String)
            Me.LabelMotoji3.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' 画像に出すツールチップの文字列。ResetToolTip を呼ぶまで反映しない。
    ''' </summary>
    Public Property KuzushijiToolTip() As String
        Get
            Return m_strToolTip
        End Get
        Set(ByVal Value As String)
            m_strToolTip = Value
        End Set
    End Property

    ''' <summary>
    ''' 登録済み (リストボックスにある) の印。
    ''' </summary>
    Public Property CheckMark() As Boolean
        Get
            Return m_bCheckMark
        End Get
        Set(ByVal Value As Boolean)
            m_bCheckMark = Value
            ' Invalidating only the picture box is enough, because the mark is drawn in its Paint
            ' handler and not in this control's OnPaint.
            Me.PictureBoxKuzushiji.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' 表示するくずし字画像。印刷でも読み出して使う。
    ''' </summary>
    Public Property KuzushijiImage() As System.Drawing.Image
        Get
            ' The picture box is in Zoom mode, so an image of any size is scaled into the 64x64
            ' box keeping its aspect ratio; the getter hands back the object last assigned.
            Return Me.PictureBoxKuzushiji.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            Me.PictureBoxKuzushiji.Image = Value
        End Set
    End Property

    Friend Property Selected() As Boolean
        Get
            Return m_bSelected
        End Get
        Set(ByVal Value As Boolean)
            m_bSelected = Value
            ' The frame is painted on this control's own surface, so the whole control is
            ' invalidated rather than a child.
            Me.Invalidate()
        End Set
    End Property
#End Region

#Region " Public 関数 "
    ''' <summary>
    ''' KuzushijiToolTip の文字列を画像のツールチップに設定する。
    ''' </summary>
    Public Sub ResetToolTip()
        ' Passing the buffered string replaces any earlier tooltip text on the picture box.
        Me.m_ToolTip.SetToolTip(Me.PictureBoxKuzushiji, m_strToolTip)
    End Sub
#End Region

#Region " 描画 "
    ''' <summary>
    ''' 選択中は項目の余白に枠を描く。
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The base painting runs first so the frame is drawn on top of the background.
        MyBase.OnPaint(e)

        If m_bSelected Then
            ' For the 80x150 item the rectangle runs from (2,2) to (77,147); with a 3-pixel pen it
            ' stays inside the control and within the margin around the children, which begin at x
            ' 8 and end at y 144.
            Dim penSelect As New Pen(SystemColors.Highlight, 3)
            e.Graphics.DrawRectangle(penSelect, 2, 2, Me.Width - 5, Me.Height - 5)
            ' The pen is created on each paint and disposed here; SystemColors.Highlight follows
            ' the user's system color scheme.
            penSelect.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' 登録済みなら画像の右上に赤丸と白いチェックを描く。
    ''' </summary>
    Private Sub PictureBoxKuzushiji_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxKuzushiji.Paint
        ' With no mark the picture box paints only its white background and image.
        If Not m_bCheckMark Then Return

        ' Placed relative to the picture width: for the 64-pixel box the 16x16 circle spans x 45
        ' to 61 and y 2 to 18, leaving 3 pixels at the right edge.
        Dim rcMark As New Rectangle(Me.PictureBoxKuzushiji.Width - 19, 2, 16, 16)
        Dim penCheck As New Pen(Color.White, 2)

        ' Anti-aliasing smooths the circle edge and the diagonal check strokes.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.FillEllipse(Brushes.Red, rcMark)
        ' Three points give a short stroke down-right and a longer one up-right; for the 64-pixel
        ' box they are (49,10), (52,13) and (57,6).
        e.Graphics.DrawLines(penCheck, New Point() { _
            New Point(rcMark.X + 4, rcMark.Y + 8), _
            New Point(rcMark.X + 7, rcMark.Y + 11), _
            New Point(rcMark.X + 12, rcMark.Y + 4)})
        ' Only the pen is disposed; Brushes.Red is a shared system brush.
        penCheck.Dispose()
    End Sub
#End Region

#Region " マウス "
    Private Sub KuzushijiControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles MyBase.MouseDown, LabelDictionary.MouseDown, PictureBoxKuzushiji.MouseDown, _
                    LabelMotoji1.MouseDown, LabelMotoji2.MouseDown, LabelMotoji3.MouseDown
        ' The handler is shared, so sender tells which child was pressed and e's coordinates are
        ' relative to that child rather than to the item.
        RaiseEvent ItemMouseDown(Me, sender, e)
    End Sub

    Private Sub KuzushijiControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles MyBase.Click, LabelDictionary.Click, PictureBoxKuzushiji.Click, _
                    LabelMotoji1.Click, LabelMotoji2.Click, LabelMotoji3.Click
        ' One event for a click anywhere on the item lets owners select it whichever child was
        ' hit.
        RaiseEvent ItemClick(Me, sender, e)
    End Sub

    Private Sub PictureBoxKuzushiji_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxKuzushiji.DoubleClick
        ' Double-clicks stay separate per part so owners can react differently to the image and to
        ' each original character.
        RaiseEvent ItemPictureDoubleClick(Me, sender, e)
    End Sub

    Private Sub LabelMotoji1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMotoji1.DoubleClick
        RaiseEvent ItemMotoji1DoubleClick(Me, sender, e)
    End Sub

    Private Sub LabelMotoji2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMotoji2.DoubleClick
        RaiseEvent ItemMotoji2DoubleClick(Me, sender, e)
    End Sub

    Private Sub LabelMotoji3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelMotoji3.DoubleClick
        RaiseEvent ItemMotoji3DoubleClick(Me, sender, e)
    End Sub
#End Region

End Class
