Partial Class FormDiskCheckDialog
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
    Friend WithEvents DC_OK As System.Windows.Forms.Button
    Friend WithEvents DC_CANCEL As System.Windows.Forms.Button
    Friend WithEvents DC_END As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormDiskCheckDialog))
        Me.Label1 = New System.Windows.Forms.Label
        Me.DC_OK = New System.Windows.Forms.Button
        Me.DC_CANCEL = New System.Windows.Forms.Button
        Me.DC_END = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "インストールデータの・・・"
        '
        'DC_OK
        '
        Me.DC_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DC_OK.Location = New System.Drawing.Point(72, 112)
        Me.DC_OK.Name = "DC_OK"
        Me.DC_OK.TabIndex = 1
        Me.DC_OK.Text = "OK"
        '
        'DC_CANCEL
        '
        Me.DC_CANCEL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DC_CANCEL.Location = New System.Drawing.Point(168, 112)
        Me.DC_CANCEL.Name = "DC_CANCEL"
        Me.DC_CANCEL.TabIndex = 2
        Me.DC_CANCEL.Text = "キャンセル"
        '
        'DC_END
        '
        Me.DC_END.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DC_END.Location = New System.Drawing.Point(264, 112)
        Me.DC_END.Name = "DC_END"
        Me.DC_END.TabIndex = 3
        Me.DC_END.Text = "終了"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Label2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Label3"
        '
        'FormDiskCheckDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(402, 151)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DC_END)
        Me.Controls.Add(Me.DC_CANCEL)
        Me.Controls.Add(Me.DC_OK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormDiskCheckDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ディスク認証について"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
