' ADOX (Microsoft ADO Ext. の Catalog / Table / Column / Key) の代わり。
' Jet のデータベースの代わりに SQLite のファイルを作り、表・列・主キーを SQLite の DDL で作る。
' 表を Catalog に追加してから列を追加する順 (MakeUserDic の順) に合わせ、DDL はその場で流す:
'   最初の列 → CREATE TABLE、2 つ目からの列 → ALTER TABLE ADD COLUMN、主キー → CREATE UNIQUE INDEX
Imports System.IO
Imports Mono.Data.Sqlite

Namespace ADOX

    Public Enum DataTypeEnum
        adVarWChar = 202
        adLongVarWChar = 203
    End Enum

    Public Enum KeyTypeEnum
        adKeyPrimary = 1
    End Enum

    Public Class Catalog

        Private m_strFile As String
        Private m_Tables As New Tables(Me)

        ' 空のデータベースファイルを作る (0 バイトのファイルは SQLite の空のデータベース)。
        ' Jet と同じく、ファイルが既にあるときやフォルダが無いときは失敗する
        Public Sub Create(ByVal strConnection As String)
            m_strFile = System.Data.OleDb.JetConnectionString.DataSource(strConnection)
            File.Open(m_strFile, FileMode.CreateNew).Close()
        End Sub

        Public ReadOnly Property Tables() As Tables
            Get
                Return m_Tables
            End Get
        End Property

        ' DDL を 1 文実行する
        Friend Sub Execute(ByVal strSQL As String)
            Dim cn As SqliteConnection
            Dim cmd As SqliteCommand

            cn = New SqliteConnection("Data Source=" & m_strFile)
            cn.Open()
            Try
                cmd = New SqliteCommand(strSQL, cn)
                cmd.ExecuteNonQuery()
            Finally
                cn.Close()
            End Try
        End Sub

    End Class

    ' 呼び出し側は New ADOX.CatalogClass() で作る
    Public Class CatalogClass
        Inherits Catalog
    End Class

    Public Class Tables

        Private m_Catalog As Catalog
        Private m_aryTables As New ArrayList()

        Friend Sub New(ByVal cat As Catalog)
            m_Catalog = cat
        End Sub

        ' SQLite は列の無い表を作れないので、ここでは覚えるだけ (CREATE TABLE は最初の列で)
        Public Sub Append(ByVal tbl As Table)
            tbl.Catalog = m_Catalog
            m_aryTables.Add(tbl)
        End Sub

        Default Public ReadOnly Property Item(ByVal strName As String) As Table
            Get
                Dim tbl As Table
                For Each tbl In m_aryTables
                    If String.Compare(tbl.Name, strName, True) = 0 Then Return tbl
                Next
                Throw New ArgumentException("表 '" & strName & "' がありません。")
            End Get
        End Property

    End Class

    Public Class Table

        Private m_strName As String = ""
        Private m_Columns As Columns
        Private m_Keys As Keys

        Friend Catalog As Catalog

        Public Sub New()
            m_Columns = New Columns(Me)
            m_Keys = New Keys(Me)
        End Sub

        Public Property Name() As String
            Get
                Return m_strName
            End Get
            Set(ByVal value As String)
                m_strName = value
            End Set
        End Property

        Public ReadOnly Property Columns() As Columns
            Get
                Return m_Columns
            End Get
        End Property

        Public ReadOnly Property Keys() As Keys
            Get
                Return m_Keys
            End Get
        End Property

    End Class

    ' 表の列 (Table.Columns) と主キーの列 (Key.Columns) の両方に使う
    Public Class Columns

        Private m_Table As Table
        Private m_aryNames As New ArrayList()

        ' tbl が Nothing なら主キーの列: 名前を覚えるだけ
        Friend Sub New(ByVal tbl As Table)
            m_Table = tbl
        End Sub

        Public Sub Append(ByVal strName As String, _
                          Optional ByVal nType As DataTypeEnum = DataTypeEnum.adVarWChar, _
                          Optional ByVal nDefinedSize As Integer = 0)
            Dim strColumn As String

            If Not m_Table Is Nothing Then
                ' adVarWChar は VARCHAR(長さ)、adLongVarWChar (メモ型) は TEXT
                If nType = DataTypeEnum.adVarWChar Then
                    ' Every type other than adVarWChar takes the TEXT branch, so a numeric or date
                    ' type that ADOX would create as such becomes a TEXT column here.
                    strColumn = "[" & strName & "] VARCHAR(" & nDefinedSize.ToString() & ")"
                Else
                    strColumn = "[" & strName & "] TEXT"
                End If

                ' Each column runs its DDL at once and needs tbl.Catalog, which only Tables.Append
                ' sets. A column appended before that throws NullReferenceException, whereas ADOX
                ' accepts columns before the table is appended.
                If m_aryNames.Count = 0 Then
                    m_Table.Catalog.Execute("CREATE TABLE [" & m_Table.Name & "] (" & strColumn & ")")
                Else
                    m_Table.Catalog.Execute("ALTER TABLE [" & m_Table.Name & "] ADD COLUMN " & strColumn)
                End If
            End If

            m_aryNames.Add(strName)
        End Sub

        Friend ReadOnly Property Names() As ArrayList
            Get
                Return m_aryNames
            End Get
        End Property

    End Class

    Public Class Keys

        Private m_Table As Table

        Friend Sub New(ByVal tbl As Table)
            m_Table = tbl
        End Sub

        ' 主キーは同じ値の 2 行目を拒む UNIQUE INDEX で作る (索引名は 表名_キー名)
        Public Sub Append(ByVal objKey As Key, ByVal nType As KeyTypeEnum)
            ' nType and objKey.Type are ignored, so any key, foreign as well as primary, becomes a
            ' unique index here, unlike ADOX, which builds the kind of key asked for.
            Dim strColumns As String = ""
            Dim strName As String

            For Each strName In objKey.Columns.Names
                If strColumns <> "" Then strColumns &= ","
                strColumns &= "[" & strName & "]"
            Next

            m_Table.Catalog.Execute("CREATE UNIQUE INDEX [" & m_Table.Name & "_" & objKey.Name & "] ON [" & _
                                    m_Table.Name & "] (" & strColumns & ")")
        End Sub

    End Class

    Public Class Key

        Private m_strName As String = ""
        Private m_nType As KeyTypeEnum = KeyTypeEnum.adKeyPrimary
        Private m_strRelatedTable As String = ""
        Private m_Columns As New Columns(Nothing)

        Public Property Name() As String
            Get
                Return m_strName
            End Get
            Set(ByVal value As String)
                m_strName = value
            End Set
        End Property

        Public Property Type() As KeyTypeEnum
            Get
                Return m_nType
            End Get
            Set(ByVal value As KeyTypeEnum)
                m_nType = value
            End Set
        End Property

        ' 外部キー用。主キーでは使わない
        Public Property RelatedTable() As String
            Get
                Return m_strRelatedTable
            End Get
            Set(ByVal value As String)
                m_strRelatedTable = value
            End Set
        End Property

        Public ReadOnly Property Columns() As Columns
            Get
                Return m_Columns
            End Get
        End Property

    End Class

End Namespace
