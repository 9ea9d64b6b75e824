' 代用品: 手書き認識 ActiveX コントロール AxHistoricalCrXControl.AxHistoricalCrX
' 認識そのものは行わない。マウスで書いた筆跡を表示し、候補は環境変数
' HISTORICALCRX_CANDIDATES が指すテキストファイルから読む。
'
' 候補ファイルの形式 (1 行に 1 コード、空行は無視):
'   [kuzushiji]
'   (くずし字コード)
'   [kanji]
'   (漢字の Shift-JIS コードを 10 進数で、例 35999)
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Derives from Control, not from AxHost as Windows Forms ActiveX wrappers do, so no COM control is
''' hosted, and OcxState, ContainingControl, BeginInit and EndInit only keep or ignore their values.
''' </summary>
Public Class AxHistoricalCrX
    Inherits Control
    Implements ISupportInitialize

    Public Event OnRecognition(ByVal sender As Object, ByVal e As EventArgs)
    Public Event OnHistoricalButton(ByVal sender As Object, ByVal e As IHistoricalCrXEvents_OnHistoricalButtonEvent)

    Private Const CANDIDATES_VARIABLE As String = "HISTORICALCRX_CANDIDATES"

    Private m_containingControl As ContainerControl
    Private m_ocxState As AxHost.State
    Private m_candidateLength As Integer = 20
    Private m_recogMode As Integer = 0              ' 0: くずし字、1: 漢字
    Private m_codes As New List(Of String)

    Private m_strokes As New List(Of List(Of Point))
    Private m_currentStroke As List(Of Point)

    Private WithEvents m_buttonMode As Button
    Private WithEvents m_buttonClear As Button

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw, True)

        '----- 右下: モード切替ボタン、左下: 消去ボタン ---------------------------------
        m_buttonMode = New Button
        m_buttonMode.Size = New Size(48, 22)
        m_buttonMode.Text = "くずし"
        m_buttonMode.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        m_buttonClear = New Button
        m_buttonClear.Size = New Size(48, 22)
        m_buttonClear.Text = "消去"
        m_buttonClear.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

        Me.Size = New Size(200, 232)
        m_buttonMode.Location = New Point(Me.Width - m_buttonMode.Width - 2, Me.Height - m_buttonMode.Height - 2)
        m_buttonClear.Location = New Point(2, Me.Height - m_buttonClear.Height - 2)
        Me.Controls.Add(m_buttonMode)
        Me.Controls.Add(m_buttonClear)
    End Sub

#Region " デザイナから設定されるもの "

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        ' 何もしない
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        ' 何もしない
    End Sub

    Public Property ContainingControl() As ContainerControl
        Get
            Return m_containingControl
        End Get
        Set(ByVal Value As ContainerControl)
            m_containingControl = Value
        End Set
    End Property

    ' リソースに状態は無いので Nothing が来る。保持するだけ
    Public Property OcxState() As AxHost.State
        Get
            Return m_ocxState
        End Get
        Set(ByVal Value As AxHost.State)
            m_ocxState = Value
        End Set
    End Property

#End Region

#Region " 認識 "

    ' 欲しい候補の数
    Public Property CandidateLength() As Integer
        Get
            Return m_candidateLength
        End Get
        Set(ByVal Value As Integer)
            m_candidateLength = Value
        End Set
    End Property

    ' 直前の認識で得た候補の数 (CandidateLength 以下)
    Public ReadOnly Property CandidateCount() As Short
        Get
            Return CShort(m_codes.Count)
        End Get
    End Property

    ' 候補 index のコード
    Public ReadOnly Property Code(ByVal index As Integer) As String
        Get
            Return m_codes(index)
        End Get
    End Property

    ' 0: くずし字コード、0 以外: 漢字 (Shift-JIS コードの 10 進数)
    Public ReadOnly Property RecogMode() As Integer
        Get
            Return m_recogMode
        End Get
    End Property

    '---------------------------------------------------------------------------
    ' 認識 (の代わり)
    '
    ' 筆跡があれば候補ファイルの今のモードの節から先頭 CandidateLength 個を候補とし、
    ' OnRecognition を発生させる。筆跡が無いとき、ファイルが無いときは候補 0 個。
    '---------------------------------------------------------------------------
    Public Sub Recognize()
        m_codes.Clear()

        Dim strFile As String = Environment.GetEnvironmentVariable(CANDIDATES_VARIABLE)
        If m_strokes.Count > 0 AndAlso strFile <> "" AndAlso File.Exists(strFile) Then
            Dim strSection As String = ""
            Dim strWanted As String
            If m_recogMode = 0 Then
                strWanted = "[kuzushiji]"
            Else
                strWanted = "[kanji]"
            End If

            Dim strLine As String
            For Each strLine In File.ReadAllLines(strFile)
                strLine = strLine.Trim()
                If m_codes.Count >= m_candidateLength Then Exit For
                If strLine = "" Then
                    ' 空行は読み飛ばす
                ElseIf strLine.StartsWith("[") Then
                    strSection = strLine.ToLowerInvariant()
                ElseIf strSection = strWanted Then
                    m_codes.Add(strLine)
                End If
            Next
        End If

        RaiseEvent OnRecognition(Me, EventArgs.Empty)
    End Sub

#End Region

#Region " 筆跡 "

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            m_currentStroke = New List(Of Point)
            m_currentStroke.Add(New Point(e.X, e.Y))
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Not m_currentStroke Is Nothing Then
            m_currentStroke.Add(New Point(e.X, e.Y))
            Invalidate()
        End If
    End Sub

    ' 一画書き終えたら認識する
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not m_currentStroke Is Nothing Then
            m_strokes.Add(m_currentStroke)
            m_currentStroke = Nothing
            Invalidate()
            Recognize()
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim pen As New Pen(Color.Black, 3)
        Dim stroke As List(Of Point)
        For Each stroke In m_strokes
            DrawStroke(e.Graphics, pen, stroke)
        Next
        If Not m_currentStroke Is Nothing Then
            DrawStroke(e.Graphics, pen, m_currentStroke)
        End If
        pen.Dispose()
    End Sub

    Private Sub DrawStroke(ByVal g As Graphics, ByVal pen As Pen, ByVal stroke As List(Of Point))
        If stroke.Count = 1 Then
            g.FillRectangle(Brushes.Black, stroke(0).X - 1, stroke(0).Y - 1, 3, 3)
        Else
            g.DrawLines(pen, stroke.ToArray())
        End If
    End Sub

#End Region

#Region " ボタン "

    ' くずし字 <-> 漢字 の切り替え。OnHistoricalButton (mode 1: くずし字、2: 漢字) の後、
    ' 筆跡があれば新しいモードで認識し直す
    Private Sub m_buttonMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_buttonMode.Click
        Dim mode As Integer
        If m_recogMode = 0 Then
            m_recogMode = 1
            m_buttonMode.Text = "漢字"
            mode = 2
        Else
            m_recogMode = 0
            m_buttonMode.Text = "くずし"
            mode = 1
        End If
        RaiseEvent OnHistoricalButton(Me, New IHistoricalCrXEvents_OnHistoricalButtonEvent(mode))
        If m_strokes.Count > 0 Then
            Recognize()
        End If
    End Sub

    ' 筆跡を消す (認識はしない)
    Private Sub m_buttonClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_buttonClear.Click
        m_strokes.Clear()
        m_currentStroke = Nothing
        Invalidate()
    End Sub

#End Region

End Class
