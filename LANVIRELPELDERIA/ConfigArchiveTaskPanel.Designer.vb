<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigArchiveTaskPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GenArcSafe = New System.Windows.Forms.RadioButton()
        Me.GenArcSpeed = New System.Windows.Forms.RadioButton()
        Me.IsCrcCheck = New System.Windows.Forms.CheckBox()
        Me.IsLocalCopy = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.IsFilterHiddenDirectory = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.IsFilterHiddenFile = New System.Windows.Forms.CheckBox()
        Me.IsFilteredMirrorDelete = New System.Windows.Forms.CheckBox()
        Me.IsOriginalArcProtection = New System.Windows.Forms.CheckBox()
        Me.RenamePolicyIsCreateDirectory = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.CtCopyRetry = New LANVIREL.PELDERIA.NumericTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MirrorOverwriteEverWrite = New System.Windows.Forms.RadioButton()
        Me.MirrorOverwriteNeverWrite = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite = New System.Windows.Forms.RadioButton()
        Me.OverwriteConfigPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.OverwriteConfigPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GenArcSafe
        '
        Me.GenArcSafe.AutoSize = True
        Me.GenArcSafe.Dock = System.Windows.Forms.DockStyle.Top
        Me.GenArcSafe.Location = New System.Drawing.Point(0, 16)
        Me.GenArcSafe.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.GenArcSafe.Name = "GenArcSafe"
        Me.GenArcSafe.Size = New System.Drawing.Size(406, 16)
        Me.GenArcSafe.TabIndex = 1
        Me.GenArcSafe.TabStop = True
        Me.GenArcSafe.Text = "一時フォルダに作成してからコピー（CRC検査オプション適用）"
        Me.GenArcSafe.UseVisualStyleBackColor = True
        '
        'GenArcSpeed
        '
        Me.GenArcSpeed.AutoSize = True
        Me.GenArcSpeed.Dock = System.Windows.Forms.DockStyle.Top
        Me.GenArcSpeed.Location = New System.Drawing.Point(0, 0)
        Me.GenArcSpeed.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.GenArcSpeed.Name = "GenArcSpeed"
        Me.GenArcSpeed.Size = New System.Drawing.Size(406, 16)
        Me.GenArcSpeed.TabIndex = 0
        Me.GenArcSpeed.TabStop = True
        Me.GenArcSpeed.Text = "直接保存先に作成（CRC検査なし）"
        Me.GenArcSpeed.UseVisualStyleBackColor = True
        '
        'IsCrcCheck
        '
        Me.IsCrcCheck.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IsCrcCheck.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.IsCrcCheck, 2)
        Me.IsCrcCheck.Location = New System.Drawing.Point(27, 40)
        Me.IsCrcCheck.Margin = New System.Windows.Forms.Padding(27, 0, 0, 0)
        Me.IsCrcCheck.Name = "IsCrcCheck"
        Me.IsCrcCheck.Size = New System.Drawing.Size(219, 16)
        Me.IsCrcCheck.TabIndex = 2
        Me.IsCrcCheck.Text = "書庫をコピーした時にコピー先をCRC検査"
        Me.IsCrcCheck.UseVisualStyleBackColor = True
        '
        'IsLocalCopy
        '
        Me.IsLocalCopy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IsLocalCopy.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.IsLocalCopy, 2)
        Me.IsLocalCopy.Location = New System.Drawing.Point(27, 24)
        Me.IsLocalCopy.Margin = New System.Windows.Forms.Padding(27, 0, 0, 0)
        Me.IsLocalCopy.Name = "IsLocalCopy"
        Me.IsLocalCopy.Size = New System.Drawing.Size(228, 16)
        Me.IsLocalCopy.TabIndex = 1
        Me.IsLocalCopy.Text = "一時フォルダにコピーしてから書庫タスク実行"
        Me.IsLocalCopy.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(246, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "解凍～再圧縮で生成されるミラー書庫の詳細設定"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IsFilterHiddenDirectory
        '
        Me.IsFilterHiddenDirectory.AutoSize = True
        Me.IsFilterHiddenDirectory.Location = New System.Drawing.Point(27, 212)
        Me.IsFilterHiddenDirectory.Margin = New System.Windows.Forms.Padding(27, 0, 0, 3)
        Me.IsFilterHiddenDirectory.Name = "IsFilterHiddenDirectory"
        Me.IsFilterHiddenDirectory.Size = New System.Drawing.Size(210, 16)
        Me.IsFilterHiddenDirectory.TabIndex = 10
        Me.IsFilterHiddenDirectory.Text = "隠しフォルダ直下のファイルを処理しない"
        Me.IsFilterHiddenDirectory.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 181)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(174, 12)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "隠し属性フィルタとミラー書庫の削除"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IsFilterHiddenFile
        '
        Me.IsFilterHiddenFile.AutoSize = True
        Me.IsFilterHiddenFile.Location = New System.Drawing.Point(27, 196)
        Me.IsFilterHiddenFile.Margin = New System.Windows.Forms.Padding(27, 0, 3, 0)
        Me.IsFilterHiddenFile.Name = "IsFilterHiddenFile"
        Me.IsFilterHiddenFile.Size = New System.Drawing.Size(141, 16)
        Me.IsFilterHiddenFile.TabIndex = 9
        Me.IsFilterHiddenFile.Text = "隠しファイルを処理しない"
        Me.IsFilterHiddenFile.UseVisualStyleBackColor = True
        '
        'IsFilteredMirrorDelete
        '
        Me.IsFilteredMirrorDelete.AutoSize = True
        Me.IsFilteredMirrorDelete.Location = New System.Drawing.Point(27, 234)
        Me.IsFilteredMirrorDelete.Margin = New System.Windows.Forms.Padding(27, 3, 3, 0)
        Me.IsFilteredMirrorDelete.Name = "IsFilteredMirrorDelete"
        Me.IsFilteredMirrorDelete.Padding = New System.Windows.Forms.Padding(0, 0, 0, 9)
        Me.IsFilteredMirrorDelete.Size = New System.Drawing.Size(330, 25)
        Me.IsFilteredMirrorDelete.TabIndex = 11
        Me.IsFilteredMirrorDelete.Text = "書庫のタスクがフィルタされた時、既存ミラーを削除候補として検索"
        Me.IsFilteredMirrorDelete.UseVisualStyleBackColor = True
        '
        'IsOriginalArcProtection
        '
        Me.IsOriginalArcProtection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IsOriginalArcProtection.AutoSize = True
        Me.IsOriginalArcProtection.Location = New System.Drawing.Point(27, 42)
        Me.IsOriginalArcProtection.Margin = New System.Windows.Forms.Padding(27, 0, 3, 0)
        Me.IsOriginalArcProtection.Name = "IsOriginalArcProtection"
        Me.IsOriginalArcProtection.Size = New System.Drawing.Size(315, 16)
        Me.IsOriginalArcProtection.TabIndex = 2
        Me.IsOriginalArcProtection.Text = "オリジナル書庫の保護 （オリジナルデータ削除・上書きの抑制）"
        Me.IsOriginalArcProtection.UseVisualStyleBackColor = True
        '
        'RenamePolicyIsCreateDirectory
        '
        Me.RenamePolicyIsCreateDirectory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RenamePolicyIsCreateDirectory.AutoSize = True
        Me.RenamePolicyIsCreateDirectory.Location = New System.Drawing.Point(27, 58)
        Me.RenamePolicyIsCreateDirectory.Margin = New System.Windows.Forms.Padding(27, 0, 3, 0)
        Me.RenamePolicyIsCreateDirectory.Name = "RenamePolicyIsCreateDirectory"
        Me.RenamePolicyIsCreateDirectory.Size = New System.Drawing.Size(183, 16)
        Me.RenamePolicyIsCreateDirectory.TabIndex = 3
        Me.RenamePolicyIsCreateDirectory.Text = "存在しないディレクトリを自動生成"
        Me.RenamePolicyIsCreateDirectory.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.CtCopyRetry, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.IsCrcCheck, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.IsLocalCopy, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(119, 78)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'CtCopyRetry
        '
        Me.CtCopyRetry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtCopyRetry.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CtCopyRetry.BackColor = System.Drawing.SystemColors.Window
        Me.CtCopyRetry.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CtCopyRetry.Increment = CType(1, Long)
        Me.CtCopyRetry.Location = New System.Drawing.Point(191, 56)
        Me.CtCopyRetry.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.CtCopyRetry.Maximum = Nothing
        Me.CtCopyRetry.Minimum = 0
        Me.CtCopyRetry.MinimumSize = New System.Drawing.Size(6, 19)
        Me.CtCopyRetry.Name = "CtCopyRetry"
        Me.CtCopyRetry.Padding = New System.Windows.Forms.Padding(6, 1, 0, 0)
        Me.CtCopyRetry.Size = New System.Drawing.Size(61, 19)
        Me.CtCopyRetry.TabIndex = 4
        Me.CtCopyRetry.Unit = Nothing
        Me.CtCopyRetry.Value = CType(0, Long)
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 56)
        Me.Label3.Margin = New System.Windows.Forms.Padding(27, 0, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(161, 19)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "CRCエラー時のコピーリトライ回数"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.Label7, 2)
        Me.Label7.Location = New System.Drawing.Point(3, 9)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 12)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "書庫のロード設定"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MirrorOverwriteEverWrite
        '
        Me.MirrorOverwriteEverWrite.AutoSize = True
        Me.MirrorOverwriteEverWrite.Location = New System.Drawing.Point(42, 127)
        Me.MirrorOverwriteEverWrite.Margin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.MirrorOverwriteEverWrite.Name = "MirrorOverwriteEverWrite"
        Me.MirrorOverwriteEverWrite.Size = New System.Drawing.Size(136, 16)
        Me.MirrorOverwriteEverWrite.TabIndex = 6
        Me.MirrorOverwriteEverWrite.TabStop = True
        Me.MirrorOverwriteEverWrite.Text = "ミラー書庫は常に上書き"
        Me.MirrorOverwriteEverWrite.UseVisualStyleBackColor = True
        '
        'MirrorOverwriteNeverWrite
        '
        Me.MirrorOverwriteNeverWrite.AutoSize = True
        Me.MirrorOverwriteNeverWrite.Location = New System.Drawing.Point(42, 159)
        Me.MirrorOverwriteNeverWrite.Margin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.MirrorOverwriteNeverWrite.Name = "MirrorOverwriteNeverWrite"
        Me.MirrorOverwriteNeverWrite.Size = New System.Drawing.Size(85, 16)
        Me.MirrorOverwriteNeverWrite.TabIndex = 8
        Me.MirrorOverwriteNeverWrite.TabStop = True
        Me.MirrorOverwriteNeverWrite.Text = "上書きしない"
        Me.MirrorOverwriteNeverWrite.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 112)
        Me.Label4.Margin = New System.Windows.Forms.Padding(24, 0, 3, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(121, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "ミラー書庫の上書き制限"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MirrorOverwriteModifiedNewerThanCreatedWrite
        '
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.AutoSize = True
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.Location = New System.Drawing.Point(42, 143)
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.Margin = New System.Windows.Forms.Padding(42, 0, 0, 0)
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.Name = "MirrorOverwriteModifiedNewerThanCreatedWrite"
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.Size = New System.Drawing.Size(394, 16)
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.TabIndex = 7
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.TabStop = True
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.Text = "オリジナル書庫の更新日時が既存ミラー書庫の作成日時より新しい時に上書き"
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.UseVisualStyleBackColor = True
        '
        'OverwriteConfigPanel
        '
        Me.OverwriteConfigPanel.AutoSize = True
        Me.OverwriteConfigPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.OverwriteConfigPanel.ColumnCount = 1
        Me.OverwriteConfigPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.OverwriteConfigPanel.Controls.Add(Me.Panel1, 0, 4)
        Me.OverwriteConfigPanel.Controls.Add(Me.IsFilteredMirrorDelete, 0, 12)
        Me.OverwriteConfigPanel.Controls.Add(Me.IsFilterHiddenDirectory, 0, 11)
        Me.OverwriteConfigPanel.Controls.Add(Me.RenamePolicyIsCreateDirectory, 0, 3)
        Me.OverwriteConfigPanel.Controls.Add(Me.IsFilterHiddenFile, 0, 10)
        Me.OverwriteConfigPanel.Controls.Add(Me.Label6, 0, 9)
        Me.OverwriteConfigPanel.Controls.Add(Me.MirrorOverwriteModifiedNewerThanCreatedWrite, 0, 7)
        Me.OverwriteConfigPanel.Controls.Add(Me.Label4, 0, 5)
        Me.OverwriteConfigPanel.Controls.Add(Me.MirrorOverwriteNeverWrite, 0, 8)
        Me.OverwriteConfigPanel.Controls.Add(Me.MirrorOverwriteEverWrite, 0, 6)
        Me.OverwriteConfigPanel.Controls.Add(Me.IsOriginalArcProtection, 0, 2)
        Me.OverwriteConfigPanel.Controls.Add(Me.Label8, 0, 1)
        Me.OverwriteConfigPanel.Controls.Add(Me.Label1, 0, 0)
        Me.OverwriteConfigPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.OverwriteConfigPanel.Location = New System.Drawing.Point(0, 78)
        Me.OverwriteConfigPanel.Name = "OverwriteConfigPanel"
        Me.OverwriteConfigPanel.RowCount = 13
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.OverwriteConfigPanel.Size = New System.Drawing.Size(119, 259)
        Me.OverwriteConfigPanel.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.GenArcSafe)
        Me.Panel1.Controls.Add(Me.GenArcSpeed)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(27, 77)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(27, 3, 3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(406, 32)
        Me.Panel1.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 27)
        Me.Label8.Margin = New System.Windows.Forms.Padding(12, 6, 3, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 12)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "ミラー書庫生成時の全般設定"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ConfigArchiveTaskPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.OverwriteConfigPanel)
        Me.Controls.Add(Me.TableLayoutPanel3)
        Me.Name = "ConfigArchiveTaskPanel"
        Me.Size = New System.Drawing.Size(119, 511)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.OverwriteConfigPanel.ResumeLayout(False)
        Me.OverwriteConfigPanel.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents GenArcSafe As System.Windows.Forms.RadioButton
    Private WithEvents GenArcSpeed As System.Windows.Forms.RadioButton
    Private WithEvents IsCrcCheck As System.Windows.Forms.CheckBox
    Private WithEvents IsLocalCopy As System.Windows.Forms.CheckBox
    Private WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents CtCopyRetry As NumericTextBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents RenamePolicyIsCreateDirectory As System.Windows.Forms.CheckBox
    Private WithEvents IsOriginalArcProtection As System.Windows.Forms.CheckBox
    Private WithEvents IsFilterHiddenDirectory As System.Windows.Forms.CheckBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents IsFilterHiddenFile As System.Windows.Forms.CheckBox
    Private WithEvents IsFilteredMirrorDelete As System.Windows.Forms.CheckBox
    Private WithEvents MirrorOverwriteEverWrite As System.Windows.Forms.RadioButton
    Private WithEvents MirrorOverwriteNeverWrite As System.Windows.Forms.RadioButton
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents MirrorOverwriteModifiedNewerThanCreatedWrite As System.Windows.Forms.RadioButton
    Private WithEvents OverwriteConfigPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Panel1 As System.Windows.Forms.Panel

End Class
