<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArchiveInfoPanel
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ArchiveInfoPanel))
        Me.Entries = New System.Windows.Forms.DataGridView()
        Me.ColName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColExtractSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCompressedSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCompressionRatio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColModifiedTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCRC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ArchiveName = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.DefaultOpenButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenAsImageButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenAsSoundButton = New System.Windows.Forms.ToolStripButton()
        CType(Me.Entries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Entries
        '
        Me.Entries.AllowUserToAddRows = False
        Me.Entries.AllowUserToDeleteRows = False
        Me.Entries.AllowUserToOrderColumns = True
        Me.Entries.AllowUserToResizeRows = False
        Me.Entries.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Entries.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Entries.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.Entries.ColumnHeadersHeight = 17
        Me.Entries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Entries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColName, Me.ColPath, Me.ColExtractSize, Me.ColCompressedSize, Me.ColCompressionRatio, Me.ColModifiedTime, Me.ColCRC, Me.Column1})
        Me.Entries.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Entries.EnableHeadersVisualStyles = False
        Me.Entries.Location = New System.Drawing.Point(0, 0)
        Me.Entries.Name = "Entries"
        Me.Entries.ReadOnly = True
        Me.Entries.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.Entries.RowHeadersVisible = False
        Me.Entries.RowTemplate.Height = 17
        Me.Entries.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Entries.Size = New System.Drawing.Size(399, 124)
        Me.Entries.TabIndex = 1
        '
        'ColName
        '
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(20, 0, 4, 0)
        Me.ColName.DefaultCellStyle = DataGridViewCellStyle1
        Me.ColName.HeaderText = "ファイル名"
        Me.ColName.Name = "ColName"
        Me.ColName.ReadOnly = True
        '
        'ColPath
        '
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ColPath.DefaultCellStyle = DataGridViewCellStyle2
        Me.ColPath.HeaderText = "書庫内パス"
        Me.ColPath.Name = "ColPath"
        Me.ColPath.ReadOnly = True
        '
        'ColExtractSize
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        DataGridViewCellStyle3.Format = "N0"
        DataGridViewCellStyle3.NullValue = Nothing
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ColExtractSize.DefaultCellStyle = DataGridViewCellStyle3
        Me.ColExtractSize.HeaderText = "サイズ"
        Me.ColExtractSize.Name = "ColExtractSize"
        Me.ColExtractSize.ReadOnly = True
        '
        'ColCompressedSize
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        DataGridViewCellStyle4.Format = "N0"
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ColCompressedSize.DefaultCellStyle = DataGridViewCellStyle4
        Me.ColCompressedSize.HeaderText = "格納サイズ"
        Me.ColCompressedSize.Name = "ColCompressedSize"
        Me.ColCompressedSize.ReadOnly = True
        '
        'ColCompressionRatio
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        DataGridViewCellStyle5.Format = "0.000"
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ColCompressionRatio.DefaultCellStyle = DataGridViewCellStyle5
        Me.ColCompressionRatio.HeaderText = "圧縮率"
        Me.ColCompressionRatio.Name = "ColCompressionRatio"
        Me.ColCompressionRatio.ReadOnly = True
        '
        'ColModifiedTime
        '
        DataGridViewCellStyle6.Format = "g"
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ColModifiedTime.DefaultCellStyle = DataGridViewCellStyle6
        Me.ColModifiedTime.HeaderText = "更新日時"
        Me.ColModifiedTime.Name = "ColModifiedTime"
        Me.ColModifiedTime.ReadOnly = True
        '
        'ColCRC
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        DataGridViewCellStyle7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ColCRC.DefaultCellStyle = DataGridViewCellStyle7
        Me.ColCRC.HeaderText = "CRC"
        Me.ColCRC.Name = "ColCRC"
        Me.ColCRC.ReadOnly = True
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.ControlDark
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle8
        Me.Column1.HeaderText = ""
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ToolStrip1)
        Me.Panel2.Controls.Add(Me.ToolStrip2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 124)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Panel2.Size = New System.Drawing.Size(399, 26)
        Me.Panel2.TabIndex = 12
        '
        'ToolStrip1
        '
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArchiveName})
        Me.ToolStrip1.Location = New System.Drawing.Point(1, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(6, 1, 0, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(325, 26)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip3"
        '
        'ArchiveName
        '
        Me.ArchiveName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ArchiveName.Name = "ArchiveName"
        Me.ArchiveName.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ArchiveName.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ArchiveName.Size = New System.Drawing.Size(44, 22)
        Me.ArchiveName.Text = "未選択"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.CanOverflow = False
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Right
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DefaultOpenButton, Me.OpenAsImageButton, Me.OpenAsSoundButton})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip2.Location = New System.Drawing.Point(326, 0)
        Me.ToolStrip2.Margin = New System.Windows.Forms.Padding(2, 0, 0, 2)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(2, 1, 1, 0)
        Me.ToolStrip2.Size = New System.Drawing.Size(72, 26)
        Me.ToolStrip2.TabIndex = 3
        Me.ToolStrip2.TabStop = True
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'DefaultOpenButton
        '
        Me.DefaultOpenButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DefaultOpenButton.Image = CType(resources.GetObject("DefaultOpenButton.Image"), System.Drawing.Image)
        Me.DefaultOpenButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DefaultOpenButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DefaultOpenButton.Name = "DefaultOpenButton"
        Me.DefaultOpenButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.DefaultOpenButton.Size = New System.Drawing.Size(23, 20)
        Me.DefaultOpenButton.Text = "書庫を開く"
        '
        'OpenAsImageButton
        '
        Me.OpenAsImageButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenAsImageButton.Image = CType(resources.GetObject("OpenAsImageButton.Image"), System.Drawing.Image)
        Me.OpenAsImageButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OpenAsImageButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenAsImageButton.Name = "OpenAsImageButton"
        Me.OpenAsImageButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.OpenAsImageButton.Size = New System.Drawing.Size(23, 20)
        Me.OpenAsImageButton.Text = "画像書庫として開く"
        '
        'OpenAsSoundButton
        '
        Me.OpenAsSoundButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenAsSoundButton.Image = CType(resources.GetObject("OpenAsSoundButton.Image"), System.Drawing.Image)
        Me.OpenAsSoundButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OpenAsSoundButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenAsSoundButton.Name = "OpenAsSoundButton"
        Me.OpenAsSoundButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.OpenAsSoundButton.Size = New System.Drawing.Size(23, 20)
        Me.OpenAsSoundButton.Text = "音楽書庫として開く"
        '
        'ArchiveInfoPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Entries)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "ArchiveInfoPanel"
        Me.Size = New System.Drawing.Size(399, 150)
        CType(Me.Entries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Entries As System.Windows.Forms.DataGridView
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Private WithEvents ArchiveName As System.Windows.Forms.ToolStripLabel
    Private WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Private WithEvents DefaultOpenButton As System.Windows.Forms.ToolStripButton
    Private WithEvents OpenAsImageButton As System.Windows.Forms.ToolStripButton
    Private WithEvents OpenAsSoundButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColExtractSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCompressedSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCompressionRatio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColModifiedTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCRC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
