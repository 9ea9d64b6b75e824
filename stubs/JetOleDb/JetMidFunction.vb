' Jet OLE DB プロバイダの SQL 関数 MID の代わり。
' SQLite には MID が無いので、Mono.Data.Sqlite の SqliteFunction として登録する
' (例: FormItaijiRuiji の "ORDER BY MID(CODE,4,4)")。
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    ' MID(文字列, 開始位置, 長さ)。開始位置は 1 から数える
    <SqliteFunction(Name:="MID", Arguments:=3, FuncType:=FunctionType.Scalar)> _
    Friend Class JetMidFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Mid(CStr(args(0)), CInt(args(1)), CInt(args(2)))
        End Function

    End Class

End Namespace
