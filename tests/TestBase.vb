' テストの土台。FormMain_Load がシリアル番号・試用期間・ディスクの確認の後で行うことだけを行い、
' そこからテストを始める。FormMain は表示しない (Load の確認に通らずプロセスが終わるため)。
Imports System.Data.OleDb
Imports System.Reflection
Imports Microsoft.Win32

' テスト用のインストールフォルダ: 辞書 (*.dat) を tests/data の SQL 文から作り、画像を写す
<SetUpFixture>
Public Class SampleInstall
    ''' <summary>
    ''' Jet 4.0 connection prefix. The file path is appended to it both to create and to open each
    ''' dictionary.
    ''' </summary>
    Public Const PROVIDER As String = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=<db-password>;Data Source="
    ''' <summary>
    ''' The process id in the folder name keeps separate test processes from sharing a folder.
    ''' </summary>
    Public Shared Folder As String = Path.Combine(Path.GetTempPath(), "ekd-test" & Process.GetCurrentProcess().Id)
    ''' <summary>
    ''' Goes three levels up from the test output directory, then into the data folder that holds
    ''' the scripts and images.
    ''' </summary>
    Public Shared DataFolder As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "data")

    <OneTimeSetUp>
    Public Sub MakeDictionaries()
        ' The schema script and the sample data are joined, so one split on ";" yields every
        ' statement.
        Dim strSQL As String = File.ReadAllText(Path.Combine(DataFolder, "..", "..", "src", "Dictionary.sql")) & _
                               File.ReadAllText(Path.Combine(DataFolder, "sample.sql"))
        ' Each image keeps its subfolder, e.g. Data\001\0010500001.dat becomes
        ' Folder\Data\001\0010500001.dat.
        For Each strImage As String In Directory.GetFiles(Path.Combine(DataFolder, "Data"), "*.dat", SearchOption.AllDirectories)
            Dim strCopy As String = Path.Combine(Folder, "Data", Path.GetFileName(Path.GetDirectoryName(strImage)), Path.GetFileName(strImage))
            Directory.CreateDirectory(Path.GetDirectoryName(strCopy))
            File.Copy(strImage, strCopy)
        Next
        ' Each file gets only the statements for its own table, e.g. those containing "TABLE
        ' RuijiDict (" or "INTO RuijiDict ". The trailing " (" and " " keep one table name from
        ' matching a longer one.
        For Each strName As String In New String() {"SourceDict", "CollocDict", "RuijiDict", "ItaiDict"}
            Dim strFile As String = Path.Combine(Folder, strName & ".dat")
            ' The database file must exist before it can be opened.
            Call New ADOX.CatalogClass().Create(PROVIDER & strFile)
            Dim cn As New OleDbConnection()
            cn.ConnectionString = PROVIDER & strFile
            cn.Open()
            For Each strStatement As String In strSQL.Split(";"c)
                If strStatement.Contains("TABLE " & strName & " (") Or strStatement.Contains("INTO " & strName & " ") Then
                    Call New OleDbCommand(strStatement, cn).ExecuteNonQuery()
                End If
            Next
            cn.Close()
        Next
        ' 外字の画像 (作業フォルダの Gaiji\14, 18, 22): プログラムはインストールフォルダを作業フォルダとして読む
        For Each nSize As Integer In New Integer() {14, 18, 22}
            Directory.CreateDirectory(Path.Combine(Folder, "Gaiji", nSize.ToString()))
            Call New Bitmap(nSize, nSize).Save(Path.Combine(Folder, "Gaiji", nSize.ToString(), "IMG0000000001.bmp"), Imaging.ImageFormat.Bmp)
        Next
        ' Relative paths such as Gaiji\14 then resolve inside the sample folder.
        Environment.CurrentDirectory = Folder
    End Sub

    <OneTimeTearDown>
    Public Sub RemoveFolder()
        ' The working directory is moved out of the folder before the folder is deleted.
        Environment.CurrentDirectory = TestContext.CurrentContext.WorkDirectory
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' Forms, controls and drag data are used on the test thread, which needs a single-threaded
''' apartment.
''' </summary>
<Apartment(Threading.ApartmentState.STA)>
Public MustInherit Class TestBase
    ''' <summary>
    ''' Settings key under the current user. It is deleted and recreated before each test.
    ''' </summary>
    Protected Const USER_KEY As String = "Software\BelderixPublishing\eKuzushiDictionary"
    ''' <summary>
    ''' Per-user dictionary file, rebuilt empty before each test.
    ''' </summary>
    Protected Shared UserDic As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                                         "\BelderixPublishing\eKuzushiDictionary\UserDicData.mdb"
    Protected Main As FormMain

    <SetUp>
    Public Sub StartBehindChecks()
        ' Dialog answering starts first, so any dialog raised during setup is also answered and
        ' logged.
        Dialogs.Start()
        ' With False, a missing key is not an error, so a first run works too.
        Registry.CurrentUser.DeleteSubKeyTree(USER_KEY, False)
        g_regCurrentUser = Registry.CurrentUser.CreateSubKey(USER_KEY)
        g_strInstallFolder = SampleInstall.Folder
        g_strKuzushiBmpFile = SampleInstall.Folder & "\Data" & "\"
        g_oleCnSourceDict = OpenDictionary(g_strInstallFolder & "\SourceDict.dat")
        g_oleCnCollocDict = OpenDictionary(g_strInstallFolder & "\CollocDict.dat")
        g_oleCnRuijiDict = OpenDictionary(g_strInstallFolder & "\RuijiDict.dat")
        g_oleCnItaiDict = OpenDictionary(g_strInstallFolder & "\ItaiDict.dat")
        ' These globals outlive a test, so the window position, size, counters and order array are
        ' reset here.
        g_nowListBoxLoc = New Point(100, 100)
        g_nowListBoxSize = New Size(700, 380)
        g_ViewFormCount = 0
        g_Kuzushi_Count = 0
        Array.Clear(g_ViewOrder, 0, g_ViewOrder.Length)

        ' The old file is removed so MakeUserDic builds an empty dictionary.
        If File.Exists(UserDic) Then File.Delete(UserDic)
        Main = New FormMain
        Run(Main, "MakeUserDic", UserDic)
        g_oleCnUserDict = OpenDictionary(UserDic)
        SetField(Main, "m_formRegBox", New FormRegBox(Main))
        fixFPU.FixFPU()
        ' 結果ウインドウの大きさ (レジストリに無いので既定の大きさ)
        Main.m_nowItaijiRuijiWindow = Member(Main, "m_sizeDefaultItaijiRuijiWindow")

        ' 用例検索欄のコンテキストメニュー (Load が作る)
        Dim menu As ContextMenu = Member(Main, "ContextYoureiKensakuMenu")
        ' Each entry is "text,handler", and a lone "-" adds a separator. Handlers are bound to
        ' Main's methods by name, so a wrong name fails during setup.
        For Each strItem As String In New String() {"元に戻す,YoureiKensakuMenuUndo", "-", "切り取り,YoureiKensakuMenuCut", _
                "コピー,YoureiKensakuMenuCopy", "貼り付け,YoureiKensakuMenuPaste", "削除,YoureiKensakuMenuDelete", "-", _
                "全て選択,YoureiKensakuMenuAllSelect"}
            Dim part() As String = strItem.Split(","c)
            If part.Length = 1 Then
                menu.MenuItems.Add("-")
            Else
                menu.MenuItems.Add(part(0), CType([Delegate].CreateDelegate(GetType(EventHandler), Main, part(1)), EventHandler))
            End If
        Next
    End Sub

    <TearDown>
    Public Sub CloseAll()
        ' The open forms are copied first, because disposing a form changes Application.OpenForms.
        For Each f As Form In New ArrayList(Application.OpenForms)
            f.Dispose()
        Next
        ' Main is disposed explicitly, whether or not it appeared among the open forms.
        Main.Dispose()
        ' All five connections opened in setup are closed at the end of each test.
        For Each cn As OleDbConnection In New OleDbConnection() {g_oleCnSourceDict, g_oleCnCollocDict, g_oleCnRuijiDict, g_oleCnItaiDict, g_oleCnUserDict}
            cn.Close()
        Next
    End Sub

    Private Shared Function OpenDictionary(ByVal strFile As String) As OleDbConnection
        ' The function name serves as the return variable; the connection is opened before it is
        ' returned.
        OpenDictionary = New OleDbConnection()
        OpenDictionary.ConnectionString = SampleInstall.PROVIDER & strFile
        OpenDictionary.Open()
    End Function

    ' 非公開のメソッドを呼ぶ
    Protected Shared Function Run(ByVal obj As Object, ByVal strName As String, ByVal ParamArray args() As Object) As Object
        Try
            ' Finds an instance method of any visibility by name. Errors from the method arrive
            ' wrapped, so the inner exception is rethrown to show the real failure.
            Return obj.GetType().GetMethod(strName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(obj, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ' 非公開のフィールドやプロパティ (WithEvents のコントロールやメニューはプロパティ) を読む
    Protected Shared Function Member(ByVal obj As Object, ByVal strName As String) As Object
        Const FLAGS As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        ' Properties are tried first because WithEvents controls and menus are properties; fields
        ' come second.
        Dim prop As PropertyInfo = obj.GetType().GetProperty(strName, FLAGS)
        If prop IsNot Nothing Then Return prop.GetValue(obj, Nothing)
        Return obj.GetType().GetField(strName, FLAGS).GetValue(obj)
    End Function

    Protected Shared Sub SetField(ByVal obj As Object, ByVal strName As String, ByVal value As Object)
        ' Only non-public instance fields are searched.
        obj.GetType().GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(obj, value)
    End Sub

    ' 名前でコントロールを探す
    Protected Shared Function Ctl(ByVal parent As Control, ByVal strName As String) As Control
        ' Nested controls are searched too. A name with no match throws because the result array
        ' is empty.
        Return parent.Controls.Find(strName, True)(0)
    End Function

    ' 一覧のくずし字コード
    Protected Shared Function Codes(ByVal view As KuzushijiComponent.KuzushijiView) As String()
        Dim ary As New List(Of String)
        For i As Integer = 0 To view.Count - 1
            ary.Add(view.KuzushijiList(i).KuzushijiCode)
        Next
        Return ary.ToArray()
    End Function

    Protected Shared Function MenuTexts(ByVal menu As Menu) As String()
        Dim ary As New List(Of String)
        For Each item As MenuItem In menu.MenuItems
            ary.Add(item.Text)
        Next
        Return ary.ToArray()
    End Function

    ' 題名が strTitle の開いているウインドウの数
    Protected Shared Function OpenForms(ByVal strTitle As String) As Integer
        For Each f As Form In Application.OpenForms
            ' Counts exact title matches; the result is 0 when none match.
            If f.Text = strTitle Then OpenForms += 1
        Next
    End Function

    ' ContextMenu.Show は閉じるまで戻らないので、その間メニューの外を繰り返しクリックして閉じる
    Protected Shared Sub WithPopupDismissed(ByVal action As Action)
        ' A background thread clicks a fixed screen point every half second until the action
        ' returns. This ends any popup that blocks it.
        Dim bDone As Boolean = False
        Dim th As New Threading.Thread(Sub()
                                           Do Until bDone
                                               Threading.Thread.Sleep(500)
                                               Process.Start("xdotool", "mousemove 1270 1010 click 1").WaitForExit()
                                           Loop
                                       End Sub)
        th.Start()
        action()
        ' The thread may finish one more sleep and click before Join returns.
        bDone = True
        th.Join()
    End Sub

    ' 検索結果ウインドウの題名
    Protected Function Titles() As String()
        Dim ary As New List(Of String)
        For Each f As Form In ResultWindows
            ary.Add(f.Text)
        Next
        Return ary.ToArray()
    End Function

    ' リストボックスの一覧
    Protected Function RegView() As KuzushijiComponent.RegBoxView
        ' The registration list is reached through the window's RegBoxView member.
        Return Member(RegBox, "RegBoxView")
    End Function

    ' codes を登録し、そのうち nChecked 件にチェックを付けて印刷する (確認も印刷ダイアログも OK)。印刷したページ数を返す
    Protected Function PrintPages(ByVal codes() As String, ByVal nChecked As Integer) As Integer
        For Each strCode As String In codes
            Main.AddListBox(strCode)
        Next
        ' The first nChecked rows in display order are checked.
        For i As Integer = 0 To nChecked - 1
            RegView.RegBoxList(i).SelectCheckBox = True
        Next
        Return PrintChecked()
    End Function

    ' 印刷ボタンを押し、確認も印刷ダイアログも OK で答える。印刷したページ数を返す
    Protected Function PrintChecked() As Integer
        Dim doc As Drawing.Printing.PrintDocument = Member(RegBox, "PrintDocument")
        ' The preview controller keeps pages in memory instead of printing them, so they can be
        ' counted.
        Dim controller As New Drawing.Printing.PreviewPrintController()
        doc.PrintController = controller
        Run(RegBox, "ButtonPrint_Click", Nothing, EventArgs.Empty)
        ' Each printed page adds one entry.
        Return controller.GetPreviewPageInfo().Length
    End Function

    ' 開いている検索結果ウインドウ
    Protected ReadOnly Property ResultWindows() As ArrayList
        Get
            ' The form's own list of open result windows, so counts follow its bookkeeping.
            Return Main.aryItaijiRuijiForm
        End Get
    End Property

    Protected Function RegBox() As FormRegBox
        Return Member(Main, "m_formRegBox")
    End Function

    ' UserDict の行数
    Protected Shared Function UserDictCount() As Integer
        Return CInt(New OleDbCommand("SELECT Count(*) FROM UserDict", g_oleCnUserDict).ExecuteScalar())
    End Function

    ' 外字の画像を描いた後、どのファイルも開いたままになっていない (開いていれば共有違反で開けない)
    Protected Shared Sub AssertGaijiClosed()
        For Each strSize As String In New String() {"14", "18", "22"}
            ' FileShare.None fails while any handle to the file is still open, so a leaked handle
            ' makes this throw.
            File.Open(Path.Combine("Gaiji", strSize, "IMG0000000001.bmp"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        Next
    End Sub

    ' 一覧 list の nIndex 行を、その DrawItem ハンドラ strHandler (form のもの) で描く
    Protected Shared Sub DrawRow(ByVal form As Form, ByVal strHandler As String, ByVal list As ListBox, ByVal nIndex As Integer)
        ' The drawn image is never inspected, so this only checks that drawing does not throw.
        Dim g As Graphics = Graphics.FromImage(New Bitmap(300, 25))
        Run(form, strHandler, list, New DrawItemEventArgs(g, list.Font, New Rectangle(0, 0, 300, 25), nIndex, DrawItemState.None, Color.Black, Color.White))
    End Sub

    Protected Shared Function Items(ByVal list As ListBox) As String()
        Dim ary As New List(Of String)
        For Each o As Object In list.Items
            ary.Add(CStr(o))
        Next
        Return ary.ToArray()
    End Function
End Class

' モーダルのダイアログに答え、見えた文 (題名:ラベル) を記録する。
' Answers が空なら OK、False ならキャンセルを押す。
Public Class Dialogs
    ''' <summary>
    ''' Each dialog is logged as "title:label|label". E.g. a dialog titled "登録エラー" with one label
    ''' "既に登録済みです。" gives "登録エラー:既に登録済みです。".
    ''' </summary>
    Public Shared Seen As New List(Of String)
    ''' <summary>
    ''' One answer is taken per dialog. True or an empty queue presses OK, and False presses cancel.
    ''' </summary>
    Public Shared Answers As New Queue(Of Boolean)
    ''' <summary>
    ''' Runs after a dialog is logged and before its button is pressed.
    ''' </summary>
    Public Shared Before As Action(Of Form)
    Private Shared WithEvents m_Timer As Timer

    Public Shared Sub Start()
        Seen.Clear()
        Answers.Clear()
        Before = Nothing
        ' The timer is created once and runs across all tests; later calls only reset the records.
        If m_Timer Is Nothing Then
            m_Timer = New Timer()
            m_Timer.Interval = 50
            m_Timer.Start()
        End If
    End Sub

    ''' <summary>
    ''' This Forms timer ticks on the UI thread, including inside a modal dialog's message loop.
    ''' That is how a blocking ShowDialog gets answered.
    ''' </summary>
    Private Shared Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        ' Copied first, because pressing a button closes the dialog.
        For Each f As Form In New ArrayList(Application.OpenForms)
            If f.Modal AndAlso f.Visible Then
                Dim texts As New List(Of String)
                For Each c As Control In f.Controls
                    If TypeOf c Is Label Then texts.Add(c.Text)
                Next
                Seen.Add(f.Text & ":" & String.Join("|", texts.ToArray()))
                If Before IsNot Nothing Then Before(f)
                Dim button As IButtonControl
                If Answers.Count = 0 OrElse Answers.Dequeue() Then
                    button = f.AcceptButton
                    ' A control named "mb_OK" or "CountDownOK" replaces the AcceptButton when
                    ' present.
                    For Each strName As String In New String() {"mb_OK", "CountDownOK"}
                        If f.Controls.ContainsKey(strName) Then button = f.Controls(strName)
                    Next
                Else
                    button = f.CancelButton
                End If
                button.PerformClick()
            End If
        Next
    End Sub
End Class

' 起動のテストが別のプロセスとして実行する: ダイアログの文を書き出して OK で答え、FormMain.Main を実行する
Public Module StartHost
    Public Sub Main()
        ' UTF-8 output carries the Japanese dialog text to the calling process intact.
        Console.OutputEncoding = Text.Encoding.UTF8
        Dialogs.Start()
        ' Prints the line just logged, before its button is pressed.
        Dialogs.Before = Sub(f As Form) Console.WriteLine(Dialogs.Seen(Dialogs.Seen.Count - 1))
        ' Runs the real entry point, including the checks that TestBase skips.
        FormMain.Main()
    End Sub
End Module
