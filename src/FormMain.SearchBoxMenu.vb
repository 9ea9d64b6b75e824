' Adds one context-menu field to the partial FormMain form; the menu regions are empty.
Option Strict Off
Option Explicit On

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " メニュー "

#Region " システム "
#End Region

#Region "表示"

#End Region

#Region "編集"
#End Region

#Region "バー"
#End Region

#End Region

    ''' <summary>
    ''' WithEvents lets FormMain methods handle this menu's events through Handles clauses.
    ''' </summary>
    Private WithEvents ContextYoureiKensakuMenu As System.Windows.Forms.ContextMenu
End Class
