Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' アプリケーション全体で共有する変数と、辞書データベースを引く共通関数。
''' 四つの辞書の構成は Dictionary.sql にある。
''' </summary>
Public Module ModuleCommon

    'ＯＳの種類 (GetOSType が g_OS_Type に設定する値)
    Public Enum OS
        WinXP = 5
        WinVista = 7
    End Enum

    '辞書データベース
    Public g_oleCnSourceDict As OleDbConnection
    Public g_oleCnCollocDict As OleDbConnection
    Public g_oleCnRuijiDict As OleDbConnection
    Public g_oleCnItaiDict As OleDbConnection
    Public g_oleCnUserDict As OleDbConnection

    'レジストリ (FormMain_Load がこの下のキーを開く)
    Public g_regLocalMachine As RegistryKey = Registry.LocalMachine
    Public g_regCurrentUser As RegistryKey = Registry.CurrentUser

    'インストール先とくずし字画像のフォルダ
    Public g_strInstallFolder As String
    Public g_strKuzushiBmpFile As String

    '表示中のくずし字の総数と、その上限を超えたときのメッセージ
    Public g_Kuzushi_Count As Integer
    Public g_AddedKuzushiCount As Integer
    ''' <summary>
    ''' Module fields are initialized the first time the module is used, so one FormMsgbox instance
    ''' is built then and shared by every caller.
    ''' </summary>
    Public g_ErrorMessage As New FormMsgbox

    '検索結果ウインドウの数と、ウインドウ (Tag) ごと・階層ごとの並び順 (True: 辞書登録順)
    Public g_ViewFormCount As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so this is 31 by 101 (Tag 0 to 30, level 0 to 100), with
    ''' every entry starting False; a Tag over 30 or a level over 100 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public g_ViewOrder(30, 100) As Boolean

    'FormMsgbox で押されたボタン (True: OK)
    Public g_dialog_button As Boolean

    'ディスク認証
    Public g_result As Integer
    Public g_30dayAuth As Boolean
    Public g_cd As Integer

    Public g_OS_Type As Integer
    Public g_IsThemeActive As Boolean
    Public g_nShowSplashTime As Integer
    Public g_ViewUsage As Boolean
    Public g_Main_X As Integer
    Public g_Main_Y As Integer

    'リストボックスウインドウの位置と大きさ
    Public g_nowListBoxLoc As Point
    Public g_nowListBoxSize As Size

    '---------------------------------------------------------------------------
    ' くずし字コードの出典辞書名を求める
    '---------------------------------------------------------------------------
    Public Function GetDictionaryTitle(ByVal strCode As String) As String
        ' ExecuteScalar yields the Title of the first matching row. With no row it yields Nothing,
        ' which CStr passes on as Nothing. A NULL Title arrives as DBNull, on which CStr throws
        ' InvalidCastException.
        Dim cmd As New OleDbCommand("SELECT Title FROM SourceDict WHERE Code=?", g_oleCnSourceDict)
        ' OLE DB binds ? markers by position, so "@Code" is only a label and the one value fills
        ' the one ?.
        cmd.Parameters.AddWithValue("@Code", strCode)
        Return CStr(cmd.ExecuteScalar())
    End Function

    '---------------------------------------------------------------------------
    ' くずし字コードのよみ (ツールチップ) ともと字 1～3 を求める
    '---------------------------------------------------------------------------
    Public Sub GetMotojiYomiganaData(ByVal strCode As String, ByRef strToolTip As String, _
            ByRef strMotoji1 As String, ByRef strMotoji2 As String, ByRef strMotoji3 As String)
        Dim cmd As New OleDbCommand("SELECT Yomi,Motoji1,Motoji2,Motoji3 FROM SourceDict WHERE Code=?", g_oleCnSourceDict)
        cmd.Parameters.AddWithValue("@Code", strCode)
        Dim reader As OleDbDataReader = cmd.ExecuteReader()
        ' Only the first matching row is read. With no match, the four ByRef arguments keep
        ' whatever the caller passed in. A NULL column makes GetString throw.
        If reader.Read() Then
            strToolTip = reader.GetString(0)
            strMotoji1 = reader.GetString(1)
            strMotoji2 = reader.GetString(2)
            strMotoji3 = reader.GetString(3)
        End If
        reader.Close()
    End Sub

    '---------------------------------------------------------------------------
    ' 印刷する辞書名・部立て・辞書番号を求める
    '---------------------------------------------------------------------------
    Public Sub GetPrintDictionary(ByVal strCode As String, ByRef strTitle As String, _
            ByRef strBuntate As String, ByRef strNumber As String)
        Dim cmd As New OleDbCommand("SELECT Title,Butate,Bango FROM SourceDict WHERE Code=?", g_oleCnSourceDict)
        cmd.Parameters.AddWithValue("@Code", strCode)
        Dim reader As OleDbDataReader = cmd.ExecuteReader()
        ' As above, no matching row leaves the three ByRef values as the caller passed them.
        If reader.Read() Then
            strTitle = reader.GetString(0)
            strBuntate = reader.GetString(1)
            strNumber = reader.GetString(2)
        End If
        reader.Close()
    End Sub

    '---------------------------------------------------------------------------
    ' リストボックス (UserDict) に登録済みのコードか
    '---------------------------------------------------------------------------
    Public Function CheckRegistListBox(ByVal strCode As String) As Boolean
        Dim cmd As New OleDbCommand("SELECT Count(*) FROM UserDict WHERE Code=?", g_oleCnUserDict)
        cmd.Parameters.AddWithValue("@Code", strCode)
        ' Count(*) always returns exactly one row, so the scalar is never Nothing; CInt accepts it
        ' whether the provider gives it as Integer or Long.
        Return CInt(cmd.ExecuteScalar()) > 0
    End Function

    '---------------------------------------------------------------------------
    ' くずし字画像ファイルを読み込む (ファイルの内容から画像を作る)
    '---------------------------------------------------------------------------
    Public Function DecipherImage(ByVal strFile As String) As Image
        ' Reading all bytes first leaves no handle open on the file, unlike Image.FromFile, which
        ' keeps it locked while the Image lives. The MemoryStream is not disposed because GDI+
        ' needs the stream for the image's whole lifetime. A missing file throws
        ' FileNotFoundException, and bytes that are not an image throw ArgumentException.
        Return Image.FromStream(New MemoryStream(File.ReadAllBytes(strFile)))
    End Function

End Module
