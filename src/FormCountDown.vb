' Shows a notice about periodic authentication with the original disc, along with a checkbox whose
' state is kept in the shared global g_cd. On load, the box is checked only when g_cd is 1.
' Pressing OK writes the box back to g_cd as 1 or 0 and then closes the form. Closing the form any
' other way leaves g_cd as it was.
Option Strict Off
Option Explicit On

Public Class FormCountDown

    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    '---------------------------------------------------------------------------
    ' フォームロード時の処理
    '
    ' ディスク認証までの日数のカウントダウン画面を表示する
    '---------------------------------------------------------------------------
    Private Sub FormCountDown_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----- カウントダウン情報の表示 -----------------------------------------------
        Label1.Text = "架空書房『ＣＤ－ＲＯＭ版 くずし字解読用例辞典』をインストールしていただき、" & vbLf & vbLf & "ありがとうございます。"
        ' The paired vbLf characters put a blank line between the two parts of each label.
        Label2.Text = "このＣＤ－ＲＯＭは、インストールデータの認証のため、アプリケーション起動時に" & vbLf & vbLf & "定期的にオリジナルディスクのセットが必要となります。"
        If g_cd = 1 Then
            CB_ViewDialog.Checked = True
        Else
            ' Any value other than 1, including 0, leaves the box unchecked.
            CB_ViewDialog.Checked = False
        End If
    End Sub

    '---------------------------------------------------------------------------
    ' ［OK］ボタンクリック時の処理
    '
    ' フォームを閉じる。
    '
    '---------------------------------------------------------------------------
    Private Sub CountDownOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountDownOK.Click
        '----- フォームの非表示設定 ---------------------------------------------------
        If CB_ViewDialog.Checked Then
            g_cd = 1
        Else
            g_cd = 0
        End If
        '----- フォームを閉じる -------------------------------------------------------
        Me.Close()
    End Sub

End Class
