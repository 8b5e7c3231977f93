<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fraglist
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ExeButton = New System.Windows.Forms.Button()
        Me.MapWriteButton = New System.Windows.Forms.Button()
        Me.MapGrid = New System.Windows.Forms.DataGridView()
        Me.MapIndexColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TileSetColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DrawingModeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BackGroundColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NPCSet1Column = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NPCSet2Column = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BossSetColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MapNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SpriteGrid = New System.Windows.Forms.DataGridView()
        Me.XColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.YColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FragIDColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EventIDColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SpriteIDColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Frag0x1000Column = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.KilledAfterScriptColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.SearchAfterScriptColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ShowFragEnableColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ShowFragUnEnableColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TouchAfterScriptColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PxeWriteButton = New System.Windows.Forms.Button()
        Me.TscBox = New System.Windows.Forms.TextBox()
        Me.TscWriteButton = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.MapGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpriteGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ExeButton
        '
        Me.ExeButton.Location = New System.Drawing.Point(12, 12)
        Me.ExeButton.Name = "ExeButton"
        Me.ExeButton.Size = New System.Drawing.Size(120, 23)
        Me.ExeButton.TabIndex = 0
        Me.ExeButton.Text = "EXEを開く"
        Me.ExeButton.UseVisualStyleBackColor = True
        '
        'MapWriteButton
        '
        Me.MapWriteButton.Location = New System.Drawing.Point(138, 12)
        Me.MapWriteButton.Name = "MapWriteButton"
        Me.MapWriteButton.Size = New System.Drawing.Size(120, 23)
        Me.MapWriteButton.TabIndex = 1
        Me.MapWriteButton.Text = "マップ表を保存"
        Me.MapWriteButton.UseVisualStyleBackColor = True
        '
        'MapGrid
        '
        Me.MapGrid.AllowUserToAddRows = False
        Me.MapGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MapIndexColumn, Me.TileSetColumn, Me.IDNameColumn, Me.DrawingModeColumn, Me.BackGroundColumn, Me.NPCSet1Column, Me.NPCSet2Column, Me.BossSetColumn, Me.MapNameColumn})
        Me.MapGrid.Location = New System.Drawing.Point(12, 41)
        Me.MapGrid.MultiSelect = False
        Me.MapGrid.Name = "MapGrid"
        Me.MapGrid.Size = New System.Drawing.Size(960, 250)
        Me.MapGrid.TabIndex = 2
        '
        'MapIndexColumn
        '
        Me.MapIndexColumn.HeaderText = "番号"
        Me.MapIndexColumn.Name = "MapIndexColumn"
        Me.MapIndexColumn.ReadOnly = True
        Me.MapIndexColumn.Width = 50
        '
        'TileSetColumn
        '
        Me.TileSetColumn.HeaderText = "タイルセット"
        Me.TileSetColumn.Name = "TileSetColumn"
        '
        'IDNameColumn
        '
        Me.IDNameColumn.HeaderText = "ID名"
        Me.IDNameColumn.Name = "IDNameColumn"
        '
        'DrawingModeColumn
        '
        Me.DrawingModeColumn.HeaderText = "背景の描画"
        Me.DrawingModeColumn.Name = "DrawingModeColumn"
        Me.DrawingModeColumn.Width = 120
        '
        'BackGroundColumn
        '
        Me.BackGroundColumn.HeaderText = "背景"
        Me.BackGroundColumn.Name = "BackGroundColumn"
        '
        'NPCSet1Column
        '
        Me.NPCSet1Column.HeaderText = "NPCセット1"
        Me.NPCSet1Column.Name = "NPCSet1Column"
        '
        'NPCSet2Column
        '
        Me.NPCSet2Column.HeaderText = "NPCセット2"
        Me.NPCSet2Column.Name = "NPCSet2Column"
        '
        'BossSetColumn
        '
        Me.BossSetColumn.HeaderText = "ボス"
        Me.BossSetColumn.Name = "BossSetColumn"
        Me.BossSetColumn.Width = 120
        '
        'MapNameColumn
        '
        Me.MapNameColumn.HeaderText = "マップ名"
        Me.MapNameColumn.Name = "MapNameColumn"
        Me.MapNameColumn.Width = 150
        '
        'SpriteGrid
        '
        Me.SpriteGrid.AllowUserToAddRows = False
        Me.SpriteGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.XColumn, Me.YColumn, Me.FragIDColumn, Me.EventIDColumn, Me.SpriteIDColumn, Me.Frag0x1000Column, Me.KilledAfterScriptColumn, Me.SearchAfterScriptColumn, Me.ShowFragEnableColumn, Me.ShowFragUnEnableColumn, Me.TouchAfterScriptColumn})
        Me.SpriteGrid.Location = New System.Drawing.Point(12, 297)
        Me.SpriteGrid.Name = "SpriteGrid"
        Me.SpriteGrid.Size = New System.Drawing.Size(620, 250)
        Me.SpriteGrid.TabIndex = 3
        '
        'XColumn
        '
        Me.XColumn.HeaderText = "X"
        Me.XColumn.Name = "XColumn"
        Me.XColumn.Width = 40
        '
        'YColumn
        '
        Me.YColumn.HeaderText = "Y"
        Me.YColumn.Name = "YColumn"
        Me.YColumn.Width = 40
        '
        'FragIDColumn
        '
        Me.FragIDColumn.HeaderText = "フラグID"
        Me.FragIDColumn.Name = "FragIDColumn"
        Me.FragIDColumn.Width = 60
        '
        'EventIDColumn
        '
        Me.EventIDColumn.HeaderText = "イベントID"
        Me.EventIDColumn.Name = "EventIDColumn"
        Me.EventIDColumn.Width = 60
        '
        'SpriteIDColumn
        '
        Me.SpriteIDColumn.HeaderText = "スプライトID"
        Me.SpriteIDColumn.Name = "SpriteIDColumn"
        Me.SpriteIDColumn.Width = 60
        '
        'Frag0x1000Column
        '
        Me.Frag0x1000Column.HeaderText = "0x1000"
        Me.Frag0x1000Column.Name = "Frag0x1000Column"
        Me.Frag0x1000Column.Width = 50
        '
        'KilledAfterScriptColumn
        '
        Me.KilledAfterScriptColumn.HeaderText = "撃破後"
        Me.KilledAfterScriptColumn.Name = "KilledAfterScriptColumn"
        Me.KilledAfterScriptColumn.Width = 50
        '
        'SearchAfterScriptColumn
        '
        Me.SearchAfterScriptColumn.HeaderText = "調べた後"
        Me.SearchAfterScriptColumn.Name = "SearchAfterScriptColumn"
        Me.SearchAfterScriptColumn.Width = 50
        '
        'ShowFragEnableColumn
        '
        Me.ShowFragEnableColumn.HeaderText = "フラグで表示"
        Me.ShowFragEnableColumn.Name = "ShowFragEnableColumn"
        Me.ShowFragEnableColumn.Width = 50
        '
        'ShowFragUnEnableColumn
        '
        Me.ShowFragUnEnableColumn.HeaderText = "フラグで非表示"
        Me.ShowFragUnEnableColumn.Name = "ShowFragUnEnableColumn"
        Me.ShowFragUnEnableColumn.Width = 50
        '
        'TouchAfterScriptColumn
        '
        Me.TouchAfterScriptColumn.HeaderText = "触れた後"
        Me.TouchAfterScriptColumn.Name = "TouchAfterScriptColumn"
        Me.TouchAfterScriptColumn.Width = 50
        '
        'PxeWriteButton
        '
        Me.PxeWriteButton.Location = New System.Drawing.Point(12, 553)
        Me.PxeWriteButton.Name = "PxeWriteButton"
        Me.PxeWriteButton.Size = New System.Drawing.Size(120, 23)
        Me.PxeWriteButton.TabIndex = 4
        Me.PxeWriteButton.Text = "PXEを保存"
        Me.PxeWriteButton.UseVisualStyleBackColor = True
        '
        'TscBox
        '
        Me.TscBox.Location = New System.Drawing.Point(638, 297)
        Me.TscBox.Multiline = True
        Me.TscBox.Name = "TscBox"
        Me.TscBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TscBox.Size = New System.Drawing.Size(334, 250)
        Me.TscBox.TabIndex = 5
        Me.TscBox.WordWrap = False
        '
        'TscWriteButton
        '
        Me.TscWriteButton.Location = New System.Drawing.Point(638, 553)
        Me.TscWriteButton.Name = "TscWriteButton"
        Me.TscWriteButton.Size = New System.Drawing.Size(120, 23)
        Me.TscWriteButton.TabIndex = 6
        Me.TscWriteButton.Text = "TSCを保存"
        Me.TscWriteButton.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "EXE|*.exe"
        '
        'fraglist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 588)
        Me.Controls.Add(Me.ExeButton)
        Me.Controls.Add(Me.MapWriteButton)
        Me.Controls.Add(Me.MapGrid)
        Me.Controls.Add(Me.SpriteGrid)
        Me.Controls.Add(Me.PxeWriteButton)
        Me.Controls.Add(Me.TscBox)
        Me.Controls.Add(Me.TscWriteButton)
        Me.Name = "fraglist"
        Me.Text = "フラグマシン"
        CType(Me.MapGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpriteGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ExeButton As System.Windows.Forms.Button
    Friend WithEvents MapWriteButton As System.Windows.Forms.Button
    Friend WithEvents MapGrid As System.Windows.Forms.DataGridView
    Friend WithEvents MapIndexColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TileSetColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DrawingModeColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BackGroundColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NPCSet1Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NPCSet2Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BossSetColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MapNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SpriteGrid As System.Windows.Forms.DataGridView
    Friend WithEvents XColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents YColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FragIDColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EventIDColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SpriteIDColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Frag0x1000Column As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents KilledAfterScriptColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents SearchAfterScriptColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ShowFragEnableColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ShowFragUnEnableColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TouchAfterScriptColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents PxeWriteButton As System.Windows.Forms.Button
    Friend WithEvents TscBox As System.Windows.Forms.TextBox
    Friend WithEvents TscWriteButton As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
