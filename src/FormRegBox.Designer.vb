Partial Class FormRegBox
    Inherits System.Windows.Forms.Form

    'UserControl はコンポーネント クラスのアンマネージ リストをクリーンアップするために
    'Dispose をオーバーライドします。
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
    'コード エディタを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormRegBox))
        Me.RegBoxView = New KuzushijiComponent.RegBoxView
        Me.DateTimePickerSettingDate = New System.Windows.Forms.DateTimePicker
        Me.ButtonRegDate = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonKuzushiji = New System.Windows.Forms.Button
        Me.ButtonMemo1 = New System.Windows.Forms.Button
        Me.ButtonMemo2 = New System.Windows.Forms.Button
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.ButtonView = New System.Windows.Forms.Button
        Me.ButtonDelete = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonAllClear = New System.Windows.Forms.Button
        Me.ButtonAllSelect = New System.Windows.Forms.Button
        Me.PrintDialog = New System.Windows.Forms.PrintDialog
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog = New System.Windows.Forms.PrintPreviewDialog
        Me.SuspendLayout()
        '
        'RegBoxView
        '
        Me.RegBoxView.AllowDrop = True
        Me.RegBoxView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RegBoxView.AutoScroll = True
        Me.RegBoxView.BackColor = System.Drawing.SystemColors.Window
        Me.RegBoxView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RegBoxView.Count = 0
        Me.RegBoxView.Location = New System.Drawing.Point(8, 32)
        Me.RegBoxView.Name = "RegBoxView"
        Me.RegBoxView.SelectNumber = -1
        Me.RegBoxView.Size = New System.Drawing.Size(677, 262)
        Me.RegBoxView.TabIndex = 0
        Me.RegBoxView.TabStop = False
        '
        'DateTimePickerSettingDate
        '
        Me.DateTimePickerSettingDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateTimePickerSettingDate.CustomFormat = "yyyy/MM/dd"
        Me.DateTimePickerSettingDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerSettingDate.Location = New System.Drawing.Point(72, 120)
        Me.DateTimePickerSettingDate.Name = "DateTimePickerSettingDate"
        Me.DateTimePickerSettingDate.Size = New System.Drawing.Size(96, 19)
        Me.DateTimePickerSettingDate.TabIndex = 9
        Me.DateTimePickerSettingDate.Visible = False
        '
        'ButtonRegDate
        '
        Me.ButtonRegDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonRegDate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonRegDate.Location = New System.Drawing.Point(8, 8)
        Me.ButtonRegDate.Name = "ButtonRegDate"
        Me.ButtonRegDate.Size = New System.Drawing.Size(72, 24)
        Me.ButtonRegDate.TabIndex = 1
        Me.ButtonRegDate.TabStop = False
        Me.ButtonRegDate.Text = "設定日"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ButtonKuzushiji
        '
        Me.ButtonKuzushiji.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonKuzushiji.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonKuzushiji.Location = New System.Drawing.Point(80, 8)
        Me.ButtonKuzushiji.Name = "ButtonKuzushiji"
        Me.ButtonKuzushiji.Size = New System.Drawing.Size(96, 24)
        Me.ButtonKuzushiji.TabIndex = 2
        Me.ButtonKuzushiji.TabStop = False
        Me.ButtonKuzushiji.Text = "くずし字"
        '
        'ButtonMemo1
        '
        Me.ButtonMemo1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonMemo1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonMemo1.Location = New System.Drawing.Point(176, 8)
        Me.ButtonMemo1.Name = "ButtonMemo1"
        Me.ButtonMemo1.Size = New System.Drawing.Size(112, 24)
        Me.ButtonMemo1.TabIndex = 3
        Me.ButtonMemo1.TabStop = False
        Me.ButtonMemo1.Text = "メモ1"
        Me.ButtonMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonMemo2
        '
        Me.ButtonMemo2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonMemo2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonMemo2.Location = New System.Drawing.Point(288, 8)
        Me.ButtonMemo2.Name = "ButtonMemo2"
        Me.ButtonMemo2.Size = New System.Drawing.Size(112, 24)
        Me.ButtonMemo2.TabIndex = 4
        Me.ButtonMemo2.TabStop = False
        Me.ButtonMemo2.Text = "メモ2"
        Me.ButtonMemo2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonPrint
        '
        Me.ButtonPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonPrint.Location = New System.Drawing.Point(332, 309)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(88, 24)
        Me.ButtonPrint.TabIndex = 7
        Me.ButtonPrint.TabStop = False
        Me.ButtonPrint.Text = "印刷"
        '
        'ButtonView
        '
        Me.ButtonView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonView.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonView.Location = New System.Drawing.Point(476, 309)
        Me.ButtonView.Name = "ButtonView"
        Me.ButtonView.Size = New System.Drawing.Size(96, 24)
        Me.ButtonView.TabIndex = 12
        Me.ButtonView.TabStop = False
        Me.ButtonView.Text = "類似文字表示"
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonDelete.Location = New System.Drawing.Point(236, 309)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(88, 24)
        Me.ButtonDelete.TabIndex = 8
        Me.ButtonDelete.TabStop = False
        Me.ButtonDelete.Text = "削除"
        '
        'ButtonSave
        '
        Me.ButtonSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButtonSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonSave.Location = New System.Drawing.Point(580, 309)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(96, 24)
        Me.ButtonSave.TabIndex = 13
        Me.ButtonSave.TabStop = False
        Me.ButtonSave.Text = "メモ保存"
        '
        'ButtonAllClear
        '
        Me.ButtonAllClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAllClear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonAllClear.Location = New System.Drawing.Point(140, 309)
        Me.ButtonAllClear.Name = "ButtonAllClear"
        Me.ButtonAllClear.Size = New System.Drawing.Size(88, 24)
        Me.ButtonAllClear.TabIndex = 6
        Me.ButtonAllClear.TabStop = False
        Me.ButtonAllClear.Text = "すべてクリア"
        '
        'ButtonAllSelect
        '
        Me.ButtonAllSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAllSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonAllSelect.Location = New System.Drawing.Point(44, 309)
        Me.ButtonAllSelect.Name = "ButtonAllSelect"
        Me.ButtonAllSelect.Size = New System.Drawing.Size(88, 24)
        Me.ButtonAllSelect.TabIndex = 5
        Me.ButtonAllSelect.TabStop = False
        Me.ButtonAllSelect.Text = "すべて選択"
        '
        'PrintPreviewDialog
        '
        Me.PrintPreviewDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog.Enabled = True
        Me.PrintPreviewDialog.Icon = CType(resources.GetObject("PrintPreviewDialog.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog.Location = New System.Drawing.Point(123, 17)
        Me.PrintPreviewDialog.MinimumSize = New System.Drawing.Size(375, 250)
        Me.PrintPreviewDialog.Name = "PrintPreviewDialog"
        Me.PrintPreviewDialog.TransparencyKey = System.Drawing.Color.Empty
        Me.PrintPreviewDialog.Visible = False
        '
        'FormRegBox
        '
        Me.AllowDrop = True
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(692, 353)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonView)
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.ButtonDelete)
        Me.Controls.Add(Me.ButtonAllClear)
        Me.Controls.Add(Me.ButtonAllSelect)
        Me.Controls.Add(Me.RegBoxView)
        Me.Controls.Add(Me.ButtonMemo2)
        Me.Controls.Add(Me.ButtonMemo1)
        Me.Controls.Add(Me.ButtonKuzushiji)
        Me.Controls.Add(Me.ButtonRegDate)
        Me.Controls.Add(Me.DateTimePickerSettingDate)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 380)
        Me.Name = "FormRegBox"
        Me.Text = "リストボックス"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RegBoxView As KuzushijiComponent.RegBoxView
    Friend WithEvents DateTimePickerSettingDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ButtonRegDate As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButtonKuzushiji As System.Windows.Forms.Button
    Friend WithEvents ButtonMemo1 As System.Windows.Forms.Button
    Friend WithEvents ButtonMemo2 As System.Windows.Forms.Button
    Friend WithEvents ButtonAllClear As System.Windows.Forms.Button
    Friend WithEvents ButtonAllSelect As System.Windows.Forms.Button
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents ButtonView As System.Windows.Forms.Button
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents PrintPreviewDialog As System.Windows.Forms.PrintPreviewDialog

End Class
