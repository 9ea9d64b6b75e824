Option Strict Off
Option Explicit On 
Partial Class FormMsgbox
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

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents mb_OK As System.Windows.Forms.Button
	Friend WithEvents mb_Cancel As System.Windows.Forms.Button
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.mb_OK = New System.Windows.Forms.Button
		Me.mb_Cancel = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'mb_OK
		'
		Me.mb_OK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.mb_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.mb_OK.Location = New System.Drawing.Point(136, 64)
		Me.mb_OK.Name = "mb_OK"
		Me.mb_OK.TabIndex = 1
		Me.mb_OK.Text = "OK"
		'
		'mb_Cancel
		'
		Me.mb_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.mb_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.mb_Cancel.Location = New System.Drawing.Point(224, 64)
		Me.mb_Cancel.Name = "mb_Cancel"
		Me.mb_Cancel.TabIndex = 0
		Me.mb_Cancel.Text = "キャンセル"
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.Label1.Location = New System.Drawing.Point(16, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(408, 40)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Label1"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'FormMsgbox
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.Color.White
		Me.CancelButton = Me.mb_Cancel
		Me.ClientSize = New System.Drawing.Size(434, 103)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.mb_Cancel)
		Me.Controls.Add(Me.mb_OK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormMsgbox"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.ResumeLayout(False)

	End Sub

#End Region
End Class
