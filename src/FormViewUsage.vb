Option Strict Off
Option Explicit On

''' <summary>
''' ［ヘルプ］－［使い方］ 一つだけ開く。閉じると g_ViewUsage を False に戻す。
''' </summary>
Public Class FormViewUsage
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Friend WithEvents TextBoxUsage As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TextBoxUsage = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'TextBoxUsage
        '
        Me.TextBoxUsage.BackColor = System.Drawing.Color.White
        Me.TextBoxUsage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxUsage.Multiline = True
        Me.TextBoxUsage.Name = "TextBoxUsage"
        Me.TextBoxUsage.ReadOnly = True
        Me.TextBoxUsage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxUsage.TabIndex = 0
        Me.TextBoxUsage.TabStop = False
        Me.TextBoxUsage.Text = _
            "■文字入力検索" & vbCrLf & _
            "検索したい語句を入力すると、よみにその文字を含む用例が一覧に表示されます。" & vbCrLf & _
            "［検索］ボタンまたは Enter キーで、先頭の文字のくずし字と異体字を表示します。" & vbCrLf & _
            "用例をダブルクリックすると、よみの文字ごとにくずし字を表示します。" & vbCrLf & _
            "用例を右クリックすると、表示する文字を選べます。" & vbCrLf & vbCrLf & _
            "■手書き入力検索" & vbCrLf & _
            "枠の中に文字を書くと、くずし字の候補ともと字体候補が表示されます。" & vbCrLf & _
            "検索数は 10～50 から選べます。" & vbCrLf & vbCrLf & _
            "■検索結果ウインドウ" & vbCrLf & _
            "くずし字画像をダブルクリックすると類似文字を表示します。［戻す］で前の検索に戻ります。" & vbCrLf & _
            "もと字や異体字をダブルクリックすると、その文字のくずし字を表示します。" & vbCrLf & vbCrLf & _
            "■リストボックス" & vbCrLf & _
            "くずし字を右クリックして［登録する］を選ぶと、リストボックスに登録されます (100 件まで)。" & vbCrLf & _
            "メモを付けて保存し、並べ替えや印刷ができます。"
        '
        'FormViewUsage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(520, 320)
        Me.Controls.Add(Me.TextBoxUsage)
        Me.Name = "FormViewUsage"
        Me.Text = "使い方"
        Me.ResumeLayout(False)

    End Sub

#End Region

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' g_ViewUsage goes back to False only after the base close handling has run, so code that
        ' checks it sees that no usage window is open.
        g_ViewUsage = False
    End Sub

End Class
