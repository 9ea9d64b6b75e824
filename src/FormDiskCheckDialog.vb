' Authenticates the installed data against the original disc and reports the outcome through the
' shared global g_result. OK searches every logical drive for EDP3.dll and makes the first drive
' holding it the current directory. It then calls the DLL's ProtectCheck and maps its return value
' to g_result. The Cancel and Exit buttons set g_result to 3 and 4 and then close the dialog.
Option Strict Off
Option Explicit On

Imports System.IO

Public Class FormDiskCheckDialog

    ''' <summary>
    ''' The DLL is named without a path, and DC_OK_Click changes the current directory to the drive
    ''' holding it before the call.
    ''' </summary>
    Private Declare Function ProtectCheck Lib "EDP3.dll" () As Integer

    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    '---------------------------------------------------------------------------
    ' ［OK］ボタンクリック時の処理
    '
    ' CDドライブをしらべ，認証チェックルーチンを起動する
    '
    '---------------------------------------------------------------------------
    Private Sub DC_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DC_OK.Click
        '----- 変数宣言 ---------------------------------------------------------------
        Dim curDrive As Long
        Dim flg As Boolean

        curDrive = 0
        flg = False

        Dim Dlg As FormMsgbox

        Dlg = New FormMsgbox

        ' From here on, any runtime error jumps to L0 and is reported as -2.
        On Error GoTo L0

        Dim drives() As String = System.IO.Directory.GetLogicalDrives
        Dim drvi As String

        For Each drvi In drives
            If File.Exists(drvi & "\EDP3.dll") Then
                Directory.SetCurrentDirectory(drvi)
                flg = True
                Exit For
            End If
        Next
        ' If no drive holds the DLL, flg stays False and control falls through to L0, which gives
        ' the same result as an error.
        If flg = True Then
            curDrive = ProtectCheck()
            ' A return of -2 becomes g_result -1. Any other return value becomes 2 or 1, depending
            ' on whether the 30-day check is active.
            If curDrive = -2 Then
                g_result = -1
            ElseIf g_30dayAuth Then
                ' 30日チェック中
                g_result = 2
            Else
                ' 通常チェック中
                g_result = 1
            End If
            Me.Close()
            ' Leaving here keeps the success path from running into L0, which would overwrite
            ' g_result with -2.
            Exit Sub
        End If

L0:
        ' EDP3.dll が見つからない、またはエラーが発生した
        g_result = -2
        Me.Close()
    End Sub

    Private Sub DC_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DC_CANCEL.Click
        '----- フォームを閉じ、ディスク認証画面に戻る --------------------------------
        g_result = 3
        Me.Close()
    End Sub

    Private Sub DC_END_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DC_END.Click
        '----- アプリケーションを終了する ---------------------------------------------
        g_result = 4
        Me.Close()
    End Sub

End Class
