' Jet OLE DB プロバイダ (System.Data.OleDb.OleDbConnection) の代わり。
' Jet データベースの代わりに SQLite のファイルを Mono.Data.Sqlite で開く。
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection

        Private m_strConnectionString As String = ""
        Private m_cnSqlite As SqliteConnection

        Shared Sub New()
            ' Jet の MID 関数を SQLite に登録する
            SqliteFunction.RegisterFunction(GetType(JetMidFunction))
        End Sub

        Public Sub New()
        End Sub

        ' Jet の接続文字列。使うのは Data Source だけで、Provider やパスワードなどは読み捨てる
        Public Property ConnectionString() As String
            Get
                Return m_strConnectionString
            End Get
            Set(ByVal value As String)
                m_strConnectionString = value
            End Set
        End Property

        Public Sub Open()
            Dim strFile As String

            strFile = JetConnectionString.DataSource(m_strConnectionString)

            ' SQLite は無いファイルを黙って作ってしまうので、Jet と同じく先に調べて失敗させる
            If Not File.Exists(strFile) Then
                Throw New OleDbException("ファイル '" & strFile & "' が見つかりません。")
            End If

            ' Open on an already open connection replaces the SQLite connection here without
            ' closing the first one, whereas System.Data.OleDb throws InvalidOperationException
            ' when the connection is not closed.
            m_cnSqlite = New SqliteConnection("Data Source=" & strFile)
            m_cnSqlite.Open()
        End Sub

        Public Sub Close()
            If Not m_cnSqlite Is Nothing Then
                m_cnSqlite.Close()
                m_cnSqlite = Nothing
            End If
        End Sub

        ' OleDbCommand から使う、開いている SQLite の接続
        Friend ReadOnly Property SqliteConnection() As SqliteConnection
            Get
                Return m_cnSqlite
            End Get
        End Property

    End Class

    ' Jet の接続文字列を読む (ADOX.Catalog.Create と共用)
    Friend Module JetConnectionString

        ' "Data Source=" の値を取り出す。位置は問わず、最後の ";" も構わない。
        ' \ はフォルダの区切りとして / に置き換える
        Friend Function DataSource(ByVal strConnection As String) As String
            Dim strPart As String
            Dim nPos As Integer

            For Each strPart In strConnection.Split(";"c)
                nPos = strPart.IndexOf("="c)
                If nPos > 0 AndAlso _
                   String.Compare(strPart.Substring(0, nPos).Trim(), "Data Source", True) = 0 Then
                    Return strPart.Substring(nPos + 1).Trim().Replace("\", "/")
                End If
            Next

            Return ""
        End Function

    End Module

End Namespace
