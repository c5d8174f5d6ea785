<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PresetEntryTaskPanelControl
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
        Me.EntryCmd = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EntryCmdInsertContextButton = New System.Windows.Forms.Button()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.EntryCmdPositiveExtFilter = New System.Windows.Forms.TextBox()
        Me.IsPipeToStdIn = New System.Windows.Forms.CheckBox()
        Me.PipeItem = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.IsMultiSelect = New System.Windows.Forms.CheckBox()
        Me.EntryCmdNegativeExtFilter = New System.Windows.Forms.TextBox()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'EntryCmd
        '
        Me.EntryCmd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EntryCmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EntryCmd.Location = New System.Drawing.Point(0, 120)
        Me.EntryCmd.Multiline = True
        Me.EntryCmd.Name = "EntryCmd"
        Me.EntryCmd.Size = New System.Drawing.Size(169, 105)
        Me.EntryCmd.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.EntryCmdInsertContextButton)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 94)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.Panel2.Size = New System.Drawing.Size(169, 26)
        Me.Panel2.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3, 1, 1, 1)
        Me.Label1.Size = New System.Drawing.Size(111, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "エントリー操作コマンド"
        '
        'EntryCmdInsertContextButton
        '
        Me.EntryCmdInsertContextButton.AutoSize = True
        Me.EntryCmdInsertContextButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EntryCmdInsertContextButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.EntryCmdInsertContextButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EntryCmdInsertContextButton.Location = New System.Drawing.Point(136, 3)
        Me.EntryCmdInsertContextButton.Name = "EntryCmdInsertContextButton"
        Me.EntryCmdInsertContextButton.Size = New System.Drawing.Size(33, 20)
        Me.EntryCmdInsertContextButton.TabIndex = 1
        Me.EntryCmdInsertContextButton.Text = "Ins"
        Me.EntryCmdInsertContextButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.EntryCmdInsertContextButton.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.Controls.Add(Me.EntryCmdPositiveExtFilter, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.IsPipeToStdIn, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.PipeItem, 1, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Label2, 0, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.IsMultiSelect, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.EntryCmdNegativeExtFilter, 1, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.TableLayoutPanel4.RowCount = 5
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(169, 94)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'EntryCmdPositiveExtFilter
        '
        Me.EntryCmdPositiveExtFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EntryCmdPositiveExtFilter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EntryCmdPositiveExtFilter.Location = New System.Drawing.Point(119, 3)
        Me.EntryCmdPositiveExtFilter.Margin = New System.Windows.Forms.Padding(0)
        Me.EntryCmdPositiveExtFilter.Name = "EntryCmdPositiveExtFilter"
        Me.EntryCmdPositiveExtFilter.Size = New System.Drawing.Size(134, 19)
        Me.EntryCmdPositiveExtFilter.TabIndex = 1
        Me.EntryCmdPositiveExtFilter.Text = "Zip;Rar"
        '
        'IsPipeToStdIn
        '
        Me.IsPipeToStdIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IsPipeToStdIn.AutoSize = True
        Me.IsPipeToStdIn.Location = New System.Drawing.Point(119, 59)
        Me.IsPipeToStdIn.Margin = New System.Windows.Forms.Padding(0)
        Me.IsPipeToStdIn.Name = "IsPipeToStdIn"
        Me.IsPipeToStdIn.Size = New System.Drawing.Size(128, 16)
        Me.IsPipeToStdIn.TabIndex = 6
        Me.IsPipeToStdIn.Text = "標準入力にパイプする"
        Me.IsPipeToStdIn.UseVisualStyleBackColor = True
        '
        'PipeItem
        '
        Me.PipeItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PipeItem.Location = New System.Drawing.Point(119, 75)
        Me.PipeItem.Margin = New System.Windows.Forms.Padding(0)
        Me.PipeItem.Name = "PipeItem"
        Me.PipeItem.ReadOnly = True
        Me.PipeItem.Size = New System.Drawing.Size(134, 19)
        Me.PipeItem.TabIndex = 8
        Me.PipeItem.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label2.Location = New System.Drawing.Point(18, 78)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "パイプされるアイテム"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 25)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 2, 0, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label3.Size = New System.Drawing.Size(104, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "非対応拡張子リスト"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 6)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 2, 0, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label5.Size = New System.Drawing.Size(92, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "対応拡張子リスト"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 44)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "複数選択とパイプ設定"
        '
        'IsMultiSelect
        '
        Me.IsMultiSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IsMultiSelect.AutoSize = True
        Me.IsMultiSelect.Location = New System.Drawing.Point(119, 41)
        Me.IsMultiSelect.Margin = New System.Windows.Forms.Padding(0)
        Me.IsMultiSelect.Name = "IsMultiSelect"
        Me.IsMultiSelect.Size = New System.Drawing.Size(134, 18)
        Me.IsMultiSelect.TabIndex = 5
        Me.IsMultiSelect.Text = "複数選択を受け付ける"
        Me.IsMultiSelect.UseVisualStyleBackColor = True
        '
        'EntryCmdNegativeExtFilter
        '
        Me.EntryCmdNegativeExtFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EntryCmdNegativeExtFilter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EntryCmdNegativeExtFilter.Location = New System.Drawing.Point(119, 22)
        Me.EntryCmdNegativeExtFilter.Margin = New System.Windows.Forms.Padding(0)
        Me.EntryCmdNegativeExtFilter.Name = "EntryCmdNegativeExtFilter"
        Me.EntryCmdNegativeExtFilter.Size = New System.Drawing.Size(134, 19)
        Me.EntryCmdNegativeExtFilter.TabIndex = 3
        Me.EntryCmdNegativeExtFilter.Text = "Zip;Rar"
        '
        'PresetEntryTaskPanelControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EntryCmd)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TableLayoutPanel4)
        Me.Name = "PresetEntryTaskPanelControl"
        Me.Size = New System.Drawing.Size(169, 225)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents EntryCmd As System.Windows.Forms.TextBox
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents EntryCmdInsertContextButton As System.Windows.Forms.Button
    Private WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents EntryCmdPositiveExtFilter As System.Windows.Forms.TextBox
    Private WithEvents IsPipeToStdIn As System.Windows.Forms.CheckBox
    Friend WithEvents PipeItem As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents IsMultiSelect As System.Windows.Forms.CheckBox
    Private WithEvents EntryCmdNegativeExtFilter As System.Windows.Forms.TextBox

End Class
