Option Strict Off
Option Explicit On 
Public Class FormMsgbox

	Public Sub New()
		MyBase.New()

		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()

	End Sub

	''' <summary>
	''' Closing from the title bar leaves this unchanged, which is False on a new form.
	''' </summary>
	Private bOK As Boolean
	Private Sub FormMsgbox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
	End Sub

	Private Sub mb_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mb_OK.Click
		bOK = True
		' Under Mono the dialog closes (and Closing runs) before this handler, so the flag is set here too.
		g_dialog_button = True
	End Sub

	Private Sub mb_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mb_Cancel.Click
		bOK = False
	End Sub

	Private Sub FormMsgbox_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' On .NET the buttons close the dialog after their Click handlers run, so the shared flag gets
		' the latest choice; under Mono it closes first and mb_OK_Click sets the flag.
		g_dialog_button = bOK
	End Sub
End Class
