' 代用品: ActiveX 相互運用アセンブリの AxHistoricalCrXControl.IHistoricalCrXEvents_OnHistoricalButtonEvent
' (OnHistoricalButton イベントの引数。mode フィールドだけを持つ)
Option Strict Off
Option Explicit On

Public Class IHistoricalCrXEvents_OnHistoricalButtonEvent

    ' 1: くずし字候補の表示、2: 漢字一覧の表示
    Public mode As Integer

    Public Sub New(ByVal mode As Integer)
        Me.mode = mode
    End Sub

End Class
