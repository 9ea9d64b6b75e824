' Handles the edit commands of the search box's context menu, plus a few form-wide helpers: an OS
' check, saving the window position and redrawing windows. The context menu items are addressed by
' index: 2, 3 and 5 are enabled only when text is selected, 4 follows the clipboard, and 6 and 7
' are also switched here. MouseDown sets the selection items on a right click, Popup then sets the
' paste item, and the Cut, Delete and Select All handlers reset the items they affect.
' RedrawAllWindows refreshes every open FormItaijiRuiji and then this form.
Option Strict Off
Option Explicit On
Imports KuzushijiComponent
Imports System.Windows.Forms
Imports System.Drawing.Printing
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "

#End Region


    ''' <summary>
    ''' Three size steps; as an Enum with no explicit values they take 0, 1 and 2 in the order
    ''' listed.
    ''' </summary>
    Public Enum DisplayFontSize
        SmallSize
        MediumSize
        BigSize
    End Enum


    ''' <summary>
    ''' Passes the list box's selected item straight to ShowItaijiForm; a double-click with nothing
    ''' selected passes Nothing.
    ''' </summary>
    Private Sub LB_MotojiKouho_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LB_MotojiKouho.DoubleClick
        Call ShowItaijiForm(LB_MotojiKouho.SelectedItem)
    End Sub

    '------------------------------------------------------------------------------------

    Private Sub GetOSType()
        ' Maps the running Windows version to a numeric code in g_OS_Type, starting from 99 so any
        ' unmatched platform or version keeps 99; for example an NT platform with version 5.1
        ' gives 5, while NT 4.0 sets only the text and keeps 99.
        Dim os As OperatingSystem = System.Environment.OSVersion
        Dim osStr As String = "不明"
        g_OS_Type = 99
        Select Case os.Platform
        Case PlatformID.Win32Windows '(95/98/Me)
            If os.Version.Major = 4 Then
                Select Case os.Version.Minor
                Case 0 : osStr = "Windows 95" : g_OS_Type = 1
                Case 10 : osStr = "Windows 98" : g_OS_Type = 2
                Case 90 : osStr = "Windows Me" : g_OS_Type = 3
                End Select
            End If
        Case PlatformID.Win32NT '(NT4.0/2000/XPなど)
            If os.Version.Major = 4 Then
                osStr = "Windows NT 4.0"
            ElseIf os.Version.Major = 5 Then
                Select Case os.Version.Minor
                Case 0 : osStr = "Windows 2000" : g_OS_Type = 4
                Case 1 : osStr = "Windows XP" : g_OS_Type = 5
                Case 2 : osStr = "Windows Server 2003" : g_OS_Type = 6
                End Select
            ElseIf os.Version.Major = 6 Then
                Select Case os.Version.Minor
                Case 0 : osStr = "Windows Vista" : g_OS_Type = 7
                End Select
            Else
                ' Any other NT major version, such as 10, is described by its raw numbers and
                ' coded 99.
                osStr = "M:" & os.Version.Major & " / m:" & os.Version.Minor
                g_OS_Type = 99
            End If
        End Select

    End Sub

    '------------------------------------------------------------------------------------
    '   [編集]—[元に戻す{Z}]

    Private Sub YoureiKensakuMenuUndo(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        ' Undo is followed by ClearUndo so only one step can be undone; without it a second Undo
        ' would restore the text the first one removed.
        If TextBoxMojiSearch.CanUndo Then
            TextBoxMojiSearch.Undo()
            TextBoxMojiSearch.ClearUndo()
        End If

    End Sub
    '------------------------------------------------------------------------------------
    '   [編集]—[切り取り{X}}]


    Private Sub YoureiKensakuMenuCut(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Clipboard.SetDataObject(TextBoxMojiSearch.SelectedText)
        ' Cut puts the selection on the clipboard again and removes it from the box.
        TextBoxMojiSearch.Cut()

        ' With the selection gone, the selection-dependent items 2, 3 and 5 and item 6 are
        ' disabled until MouseDown or Select All enables them again.
        ContextYoureiKensakuMenu.MenuItems(2).Enabled = False
        ContextYoureiKensakuMenu.MenuItems(3).Enabled = False
        ContextYoureiKensakuMenu.MenuItems(5).Enabled = False
        ContextYoureiKensakuMenu.MenuItems(6).Enabled = False

    End Sub
    '------------------------------------------------------------------------------------
    '   [編集]—[コピー{C}]

    Private Sub YoureiKensakuMenuCopy(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Clipboard.SetDataObject(TextBoxMojiSearch.SelectedText)

    End Sub
    '------------------------------------------------------------------------------------
    '   [編集]—[貼り付け{V}]


    Private Sub YoureiKensakuMenuPaste(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        ' Pastes only when the search box has focus; availability is tested with the Text format
        ' but the string is read as Unicode text, replacing any current selection.
        If TextBoxMojiSearch.Focused = True Then
            Dim objData As IDataObject = Clipboard.GetDataObject
            If objData.GetDataPresent(DataFormats.Text) = True Then
                TextBoxMojiSearch.SelectedText = CType(objData.GetData(DataFormats.UnicodeText), String)
            End If
        End If

    End Sub
    '------------------------------------------------------------------------------------
    '   [編集]—[削除{L}]


    Private Sub YoureiKensakuMenuDelete(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        ' Assigning an empty string to SelectedText removes the selected characters; with no
        ' selection nothing changes.
        TextBoxMojiSearch.SelectedText = ""

        ContextYoureiKensakuMenu.MenuItems(2).Enabled = False
        ContextYoureiKensakuMenu.MenuItems(3).Enabled = False
        ContextYoureiKensakuMenu.MenuItems(5).Enabled = False
        ContextYoureiKensakuMenu.MenuItems(6).Enabled = False

    End Sub
    '------------------------------------------------------------------------------------
    '   [編集]—[すべて選択{A}] 

    Private Sub YoureiKensakuMenuAllSelect(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        TextBoxMojiSearch.SelectAll()

        ' Item 6 is left as it is here, unlike Cut and Delete, which disable it.
        ContextYoureiKensakuMenu.MenuItems(2).Enabled = True
        ContextYoureiKensakuMenu.MenuItems(3).Enabled = True
        ContextYoureiKensakuMenu.MenuItems(5).Enabled = True


    End Sub


    ''' <summary>
    ''' Runs as the menu opens, after MouseDown has set the selection items, and decides only item 4
    ''' from the clipboard.
    ''' </summary>
    Private Sub ContextYoureiKensakuMenu_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ContextYoureiKensakuMenu.Popup
        Dim objData As IDataObject = Clipboard.GetDataObject

        ' The clipboard is checked each time the menu opens, because its contents can change while
        ' the menu is closed. Under Mono an empty clipboard gives Nothing instead of an empty data object.
        If objData IsNot Nothing AndAlso objData.GetDataPresent(DataFormats.Text) = True Then
            ContextYoureiKensakuMenu.MenuItems(4).Enabled = True
        Else
            ContextYoureiKensakuMenu.MenuItems(4).Enabled = False
        End If

    End Sub

    Private Sub TextBoxMojiSearch_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBoxMojiSearch.MouseDown

        ' Only a right click touches the menu: items 2, 3 and 5 follow whether text is selected,
        ' and item 7 is always enabled.
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            If TextBoxMojiSearch.SelectionLength > 0 Then
                ContextYoureiKensakuMenu.MenuItems(2).Enabled = True
                ContextYoureiKensakuMenu.MenuItems(3).Enabled = True
                ContextYoureiKensakuMenu.MenuItems(5).Enabled = True
            Else
                ContextYoureiKensakuMenu.MenuItems(2).Enabled = False
                ContextYoureiKensakuMenu.MenuItems(3).Enabled = False
                ContextYoureiKensakuMenu.MenuItems(5).Enabled = False
            End If
            ContextYoureiKensakuMenu.MenuItems(7).Enabled = True
        End If
    End Sub
    Private Sub FormMain_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
        ' A position where both coordinates are negative is not stored, so g_Main_X and g_Main_Y
        ' keep the last position with at least one coordinate at zero or above; one negative
        ' coordinate alone is still saved.
        If (Me.Location.X < 0 And Me.Location.Y < 0) Then
        Else
            g_Main_X = Me.Location.X
            g_Main_Y = Me.Location.Y
        End If
    End Sub
    Public Sub RedrawAllWindows()
        Dim formGyouSho As FormItaijiRuiji

        ' Shows a wait cursor while every FormItaijiRuiji in aryItaijiRuijiForm is redrawn,
        ' highest index first, and then this form's own controls.
        Cursor.Current = Cursors.WaitCursor

        Dim i As Integer = 0
        For i = aryItaijiRuijiForm.Count - 1 To 0 Step -1
            formGyouSho = CType(aryItaijiRuijiForm(i), FormItaijiRuiji)
            formGyouSho.redrawallcontrols()
        Next

        redrawallcontrols()

        Cursor.Current = Cursors.Default

    End Sub
    Public Sub redrawallcontrols()
        Dim i As Integer

        ' Each entry's CheckMark is set from CheckRegistListBox for its code, so the marks match
        ' the registration list.
        For i = 0 To KuzushijiViewResult.KuzushijiList.GetUpperBound(0) - 1
            If CheckRegistListBox(KuzushijiViewResult.KuzushijiList(i).m_strKuzushijiCode) = True Then
                KuzushijiViewResult.KuzushijiList(i).CheckMark = True
            Else
                KuzushijiViewResult.KuzushijiList(i).CheckMark = False
            End If
        Next i

        ' The marks are only data until doForceRedraw repaints the view with them.
        KuzushijiViewResult.doForceRedraw()
    
    End Sub

End Class
