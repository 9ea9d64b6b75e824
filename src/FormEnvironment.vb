' Edits one flag stored under the Env_NoSave value of the registry key held in g_regCurrentUser.
' On load, the checkbox is checked only when the stored value converts to 1. OK writes 1 or 0 and
' closes, so the flag changes only when OK is pressed.
Option Strict Off
Option Explicit On

Public Class FormEnvironment

    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    '---------------------------------------------------------------------------
    ' フォームロード時の処理
    '
    ' 環境設定の保存方法の設定を読み込む
    '---------------------------------------------------------------------------
    Private Sub FormEnvironment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CInt turns a missing value (Nothing) into 0, so the box starts unchecked when the
        ' setting has never been saved.
        If CInt(g_regCurrentUser.GetValue("Env_NoSave")) = 1 Then
            CheckBoxNoSave.Checked = True
        Else
            CheckBoxNoSave.Checked = False
        End If
    End Sub

    '---------------------------------------------------------------------------
    ' ［OK］ボタンがクリックされた時の処理
    '
    ' 環境設定に応じた設定を行う
    '---------------------------------------------------------------------------
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        '----- 設定を保存する
        If CheckBoxNoSave.Checked Then
            g_regCurrentUser.SetValue("Env_NoSave", 1)
        Else
            g_regCurrentUser.SetValue("Env_NoSave", 0)
        End If
        '----- 終了
        Close()
    End Sub
End Class
