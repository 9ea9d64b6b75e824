' Jet OLE DB プロバイダ (System.Data.OleDb.OleDbDataReader) の代わり。
' SQLite (Mono.Data.Sqlite) の SqliteDataReader をそのまま読む。
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    ''' <summary>
    ''' Unlike the real OleDbDataReader, which is sealed, this stub can be inherited.
    ''' </summary>
    Public Class OleDbDataReader

        Private m_drSqlite As SqliteDataReader

        Friend Sub New(ByVal drSqlite As SqliteDataReader)
            m_drSqlite = drSqlite
        End Sub

        Public Function Read() As Boolean
            Return m_drSqlite.Read()
        End Function

        Public Function GetString(ByVal nColumn As Integer) As String
            Return m_drSqlite.GetString(nColumn)
        End Function

        Public Sub Close()
            m_drSqlite.Close()
        End Sub

    End Class

End Namespace
