Option Strict Off
Option Explicit On

''' <summary>
''' ［ヘルプ］－［著作権について］ (画面の作りはバージョン情報と同じ)
''' </summary>
Public Class FormCopyright
    Inherits FormVersion

    ''' <summary>
    ''' Reuses the version dialog's layout and changes only its name, caption and message.
    ''' </summary>
    Public Sub New()
        ' The base constructor runs first, so the inherited Label1 exists before its text is
        ' replaced below.
        MyBase.New()

        Me.Name = "FormCopyright"
        Me.Text = "著作権について"
        Label1.Text = "本ソフトウェアおよび収録データの著作権は発行元に帰属します。" & vbLf & vbLf & _
                      "無断で複製・転載・配布することを禁じます。"
    End Sub

End Class
