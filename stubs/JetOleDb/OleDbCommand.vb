' Jet OLE DB プロバイダ (System.Data.OleDb.OleDbCommand と Parameters) の代わり。
' SQL 文はそのまま SQLite (Mono.Data.Sqlite) で実行する。
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbCommand

        Private m_strSQL As String
        Private m_Connection As OleDbConnection
        Private m_Parameters As New OleDbParameterCollection()

        Public Sub New(ByVal strSQL As String, ByVal connection As OleDbConnection)
            m_strSQL = strSQL
            m_Connection = connection
        End Sub

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return m_Parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Try
                Return MakeSqliteCommand().ExecuteNonQuery()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ' Count(*) は Long で返る (CInt で Integer にできる)
        Public Function ExecuteScalar() As Object
            Try
                Return MakeSqliteCommand().ExecuteScalar()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Try
                Return New OleDbDataReader(MakeSqliteCommand().ExecuteReader())
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ' OLE DB と同じく、? には名前を見ずに追加した順で値を結び付ける
        Private Function MakeSqliteCommand() As SqliteCommand
            Dim cmd As SqliteCommand
            Dim prm As SqliteParameter
            Dim objValue As Object

            cmd = New SqliteCommand(m_strSQL, m_Connection.SqliteConnection)
            For Each objValue In m_Parameters.Values
                prm = New SqliteParameter()
                prm.Value = objValue
                cmd.Parameters.Add(prm)
            Next

            Return cmd
        End Function

    End Class

    Public Class OleDbParameterCollection

        Private m_aryValues As New ArrayList()

        ' 名前は読み捨てる (OLE DB は ? を位置で結び付ける)
        Public Sub AddWithValue(ByVal strName As String, ByVal objValue As Object)
            ' AddWithValue returns nothing here, whereas System.Data.OleDb returns the new
            ' OleDbParameter, so code that uses that result will not compile against this class.
            m_aryValues.Add(objValue)
        End Sub

        Friend ReadOnly Property Values() As ArrayList
            Get
                Return m_aryValues
            End Get
        End Property

    End Class

End Namespace
