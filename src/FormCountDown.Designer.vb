Partial Class FormCountDown
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    '変更はWindows フォームデザイナを使用して行ってください。
    'コード エディタを使用して変更しないでください。
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CountDownOK As System.Windows.Forms.Button
    Friend WithEvents CB_ViewDialog As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CB_ViewDialog = New System.Windows.Forms.CheckBox
        Me.CountDownOK = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "このCD-ROMはインストール・・・"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(384, 40)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "オリジナルディスクの・・・"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CB_ViewDialog
        '
        Me.CB_ViewDialog.Checked = True
        Me.CB_ViewDialog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_ViewDialog.Location = New System.Drawing.Point(88, 152)
        Me.CB_ViewDialog.Name = "CB_ViewDialog"
        Me.CB_ViewDialog.Size = New System.Drawing.Size(256, 24)
        Me.CB_ViewDialog.TabIndex = 2
        Me.CB_ViewDialog.Text = "起動時にディスクセットまでの日数を表示する。"
        '
        'CountDownOK
        '
        Me.CountDownOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CountDownOK.Location = New System.Drawing.Point(176, 184)
        Me.CountDownOK.Name = "CountDownOK"
        Me.CountDownOK.TabIndex = 3
        Me.CountDownOK.Text = "OK"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(408, 40)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "次のディスクセットは・・・"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormCountDown
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(426, 215)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CountDownOK)
        Me.Controls.Add(Me.CB_ViewDialog)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormCountDown"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ディスク認証について"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
