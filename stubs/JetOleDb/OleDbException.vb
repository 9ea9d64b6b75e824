' Jet OLE DB プロバイダ (System.Data.OleDb.OleDbException) の代わり。
' SQLite (Mono.Data.Sqlite) の失敗をこの例外に包んで投げ直す。
Namespace System.Data.OleDb

    ' Exception を直接継承する。VB の Err.Number は知らない例外の型を 5 にするので、
    ' 主キーの重複は呼び出し側で Err.Number = 5 (既に登録済み) になる
    Public Class OleDbException
        Inherits Exception

        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal exInner As Exception)
            MyBase.New(strMessage, exInner)
        End Sub

    End Class

End Namespace
