Partial Class FormItaijiRuiji
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents ListBoxItaiji As System.Windows.Forms.ListBox
    Friend WithEvents LabelSearchResult As System.Windows.Forms.Label
    Friend WithEvents ButtonBack As System.Windows.Forms.Button
    Friend WithEvents ContextMenuKuzushijiView As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemContextRegist As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemContextDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemContextAllDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemContextShowListbox As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonMoji As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonJisho As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BackPanel As System.Windows.Forms.Panel
    Friend WithEvents BackPanel1 As System.Windows.Forms.Panel
    Friend WithEvents KuzushijiViewRuiji As KuzushijiComponent.KuzushijiView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormItaijiRuiji))
        Me.ListBoxItaiji = New System.Windows.Forms.ListBox
        Me.LabelSearchResult = New System.Windows.Forms.Label
        Me.ButtonBack = New System.Windows.Forms.Button
        Me.ContextMenuKuzushijiView = New System.Windows.Forms.ContextMenu
        Me.MenuItemContextRegist = New System.Windows.Forms.MenuItem
        Me.MenuItemContextDelete = New System.Windows.Forms.MenuItem
        Me.MenuItemContextAllDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItemContextShowListbox = New System.Windows.Forms.MenuItem
        Me.BackPanel = New System.Windows.Forms.Panel
        Me.RadioButtonJisho = New System.Windows.Forms.RadioButton
        Me.RadioButtonMoji = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.BackPanel1 = New System.Windows.Forms.Panel
        Me.KuzushijiViewRuiji = New KuzushijiComponent.KuzushijiView
        Me.BackPanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.BackPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListBoxItaiji
        '
        Me.ListBoxItaiji.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxItaiji.Enabled = False
        Me.ListBoxItaiji.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListBoxItaiji.IntegralHeight = False
        Me.ListBoxItaiji.ItemHeight = 15
        Me.ListBoxItaiji.Location = New System.Drawing.Point(8, 40)
        Me.ListBoxItaiji.Name = "ListBoxItaiji"
        Me.ListBoxItaiji.Size = New System.Drawing.Size(48, 313)
        Me.ListBoxItaiji.TabIndex = 2
        '
        'LabelSearchResult
        '
        Me.LabelSearchResult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSearchResult.AutoSize = True
        Me.LabelSearchResult.BackColor = System.Drawing.SystemColors.Control
        Me.LabelSearchResult.Image = CType(resources.GetObject("LabelSearchResult.Image"), System.Drawing.Image)
        Me.LabelSearchResult.Location = New System.Drawing.Point(392, 352)
        Me.LabelSearchResult.Name = "LabelSearchResult"
        Me.LabelSearchResult.Size = New System.Drawing.Size(124, 15)
        Me.LabelSearchResult.TabIndex = 5
        Me.LabelSearchResult.Text = "検索結果は 999 件です"
        Me.LabelSearchResult.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonBack
        '
        Me.ButtonBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonBack.Location = New System.Drawing.Point(416, 12)
        Me.ButtonBack.Name = "ButtonBack"
        Me.ButtonBack.TabIndex = 11
        Me.ButtonBack.Text = "戻す"
        '
        'ContextMenuKuzushijiView
        '
        Me.ContextMenuKuzushijiView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemContextRegist, Me.MenuItemContextDelete, Me.MenuItemContextAllDelete, Me.MenuItem7, Me.MenuItemContextShowListbox})
        '
        'MenuItemContextRegist
        '
        Me.MenuItemContextRegist.Index = 0
        Me.MenuItemContextRegist.Text = "登録する"
        '
        'MenuItemContextDelete
        '
        Me.MenuItemContextDelete.Index = 1
        Me.MenuItemContextDelete.Text = "削除する"
        '
        'MenuItemContextAllDelete
        '
        Me.MenuItemContextAllDelete.Index = 2
        Me.MenuItemContextAllDelete.Text = "全て削除する"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 3
        Me.MenuItem7.Text = "-"
        '
        'MenuItemContextShowListbox
        '
        Me.MenuItemContextShowListbox.Index = 4
        Me.MenuItemContextShowListbox.Text = "リストボックス表示"
        '
        'BackPanel
        '
        Me.BackPanel.BackgroundImage = CType(resources.GetObject("BackPanel.BackgroundImage"), System.Drawing.Image)
        Me.BackPanel.Controls.Add(Me.RadioButtonJisho)
        Me.BackPanel.Controls.Add(Me.RadioButtonMoji)
        Me.BackPanel.Controls.Add(Me.Label1)
        Me.BackPanel.Location = New System.Drawing.Point(56, 9)
        Me.BackPanel.Name = "BackPanel"
        Me.BackPanel.Size = New System.Drawing.Size(450, 29)
        Me.BackPanel.TabIndex = 14
        '
        'RadioButtonJisho
        '
        Me.RadioButtonJisho.BackColor = System.Drawing.Color.Transparent
        Me.RadioButtonJisho.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButtonJisho.Location = New System.Drawing.Point(192, 7)
        Me.RadioButtonJisho.Name = "RadioButtonJisho"
        Me.RadioButtonJisho.Size = New System.Drawing.Size(104, 16)
        Me.RadioButtonJisho.TabIndex = 16
        Me.RadioButtonJisho.Text = "辞書登録順"
        '
        'RadioButtonMoji
        '
        Me.RadioButtonMoji.BackColor = System.Drawing.Color.Transparent
        Me.RadioButtonMoji.Checked = True
        Me.RadioButtonMoji.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RadioButtonMoji.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RadioButtonMoji.Location = New System.Drawing.Point(88, 7)
        Me.RadioButtonMoji.Name = "RadioButtonMoji"
        Me.RadioButtonMoji.Size = New System.Drawing.Size(104, 16)
        Me.RadioButtonMoji.TabIndex = 15
        Me.RadioButtonMoji.TabStop = True
        Me.RadioButtonMoji.Text = "類似文字順"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 15)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "くずし字一覧"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(8, 9)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(48, 29)
        Me.Panel2.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 29)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "異体字"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BackPanel1
        '
        Me.BackPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel1.Controls.Add(Me.KuzushijiViewRuiji)
        Me.BackPanel1.Location = New System.Drawing.Point(56, 40)
        Me.BackPanel1.Name = "BackPanel1"
        Me.BackPanel1.Size = New System.Drawing.Size(424, 288)
        Me.BackPanel1.TabIndex = 16
        '
        'KuzushijiViewRuiji
        '
        Me.KuzushijiViewRuiji.BackColor = System.Drawing.SystemColors.Window
        Me.KuzushijiViewRuiji.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.KuzushijiViewRuiji.Count = 0
        Me.KuzushijiViewRuiji.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KuzushijiViewRuiji.KuzushijiControlBackColor = KuzushijiComponent.KuzushijiView.eKuzushijiControlBackColor.eKuzushijiView
        Me.KuzushijiViewRuiji.Location = New System.Drawing.Point(8, 8)
        Me.KuzushijiViewRuiji.Name = "KuzushijiViewRuiji"
        Me.KuzushijiViewRuiji.Size = New System.Drawing.Size(336, 208)
        Me.KuzushijiViewRuiji.TabIndex = 13
        '
        'FormItaijiRuiji
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(517, 368)
        Me.Controls.Add(Me.BackPanel1)
        Me.Controls.Add(Me.ButtonBack)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.BackPanel)
        Me.Controls.Add(Me.ListBoxItaiji)
        Me.Controls.Add(Me.LabelSearchResult)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(525, 395)
        Me.Name = "FormItaijiRuiji"
        Me.Text = "くずし字検索結果"
        Me.BackPanel.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.BackPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
