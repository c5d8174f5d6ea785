<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TreeView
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
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ConfigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Prog = New System.Windows.Forms.ProgressBar()
        Me.ProgOutline = New LANVIREL.PELDERIA.SingleLineLabel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.開発中表示 = New System.Windows.Forms.Label()
        Me.MenuStrip.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigToolStripMenuItem})
        Me.MenuStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip.Size = New System.Drawing.Size(65, 24)
        Me.MenuStrip.TabIndex = 10
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'ConfigToolStripMenuItem
        '
        Me.ConfigToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileImport, Me.FileExport})
        Me.ConfigToolStripMenuItem.Name = "ConfigToolStripMenuItem"
        Me.ConfigToolStripMenuItem.Size = New System.Drawing.Size(66, 24)
        Me.ConfigToolStripMenuItem.Text = "ファイル(&F)"
        '
        'FileImport
        '
        Me.FileImport.Name = "FileImport"
        Me.FileImport.Padding = New System.Windows.Forms.Padding(0)
        Me.FileImport.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.FileImport.Size = New System.Drawing.Size(191, 20)
        Me.FileImport.Text = "インポート"
        '
        'FileExport
        '
        Me.FileExport.Name = "FileExport"
        Me.FileExport.Padding = New System.Windows.Forms.Padding(0)
        Me.FileExport.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.FileExport.Size = New System.Drawing.Size(191, 20)
        Me.FileExport.Text = "エクスポート"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Prog, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ProgOutline, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 235)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(65, 38)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'Prog
        '
        Me.Prog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Prog.Location = New System.Drawing.Point(0, 19)
        Me.Prog.Margin = New System.Windows.Forms.Padding(0)
        Me.Prog.Name = "Prog"
        Me.Prog.Size = New System.Drawing.Size(65, 19)
        Me.Prog.TabIndex = 1
        '
        'ProgOutline
        '
        Me.ProgOutline.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ProgOutline.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ProgOutline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgOutline.Location = New System.Drawing.Point(0, 0)
        Me.ProgOutline.Margin = New System.Windows.Forms.Padding(0)
        Me.ProgOutline.Name = "ProgOutline"
        Me.ProgOutline.Size = New System.Drawing.Size(65, 19)
        Me.ProgOutline.TabIndex = 2
        Me.ProgOutline.TabStop = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.開発中表示, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 24)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(65, 211)
        Me.TableLayoutPanel2.TabIndex = 13
        '
        '開発中表示
        '
        Me.開発中表示.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.開発中表示.AutoSize = True
        Me.開発中表示.Location = New System.Drawing.Point(3, 0)
        Me.開発中表示.Name = "開発中表示"
        Me.開発中表示.Size = New System.Drawing.Size(59, 211)
        Me.開発中表示.TabIndex = 0
        Me.開発中表示.Text = "開発中"
        Me.開発中表示.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TreeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip)
        Me.Name = "TreeView"
        Me.Size = New System.Drawing.Size(65, 273)
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Private WithEvents ConfigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents FileImport As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents FileExport As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents 開発中表示 As System.Windows.Forms.Label
    Private WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents ProgOutline As SingleLineLabel
    Private WithEvents Prog As System.Windows.Forms.ProgressBar

End Class
