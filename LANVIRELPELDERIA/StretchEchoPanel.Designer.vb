<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StretchEchoPanel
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.StatusSplit = New System.Windows.Forms.SplitContainer()
        Me.Status = New LANVIREL.PELDERIA.SingleLineLabel()
        Me.StatusDescription = New LANVIREL.PELDERIA.SingleLineLabel()
        Me.LogContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LogCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.Log = New System.Windows.Forms.DataGridView()
        Me.TimeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TypeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TextDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.LogDataSet1 = New LANVIREL.PELDERIA.LogDataSet()
        CType(Me.StatusSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusSplit.Panel1.SuspendLayout()
        Me.StatusSplit.Panel2.SuspendLayout()
        Me.StatusSplit.SuspendLayout()
        Me.LogContextMenu.SuspendLayout()
        CType(Me.Log, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogDataSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusSplit
        '
        Me.StatusSplit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusSplit.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.StatusSplit.Location = New System.Drawing.Point(0, 131)
        Me.StatusSplit.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusSplit.Name = "StatusSplit"
        '
        'StatusSplit.Panel1
        '
        Me.StatusSplit.Panel1.Controls.Add(Me.Status)
        '
        'StatusSplit.Panel2
        '
        Me.StatusSplit.Panel2.Controls.Add(Me.StatusDescription)
        Me.StatusSplit.Size = New System.Drawing.Size(556, 19)
        Me.StatusSplit.SplitterDistance = 348
        Me.StatusSplit.TabIndex = 3
        Me.StatusSplit.TabStop = False
        '
        'Status
        '
        Me.Status.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Status.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Status.Location = New System.Drawing.Point(0, 0)
        Me.Status.Margin = New System.Windows.Forms.Padding(0)
        Me.Status.Name = "Status"
        Me.Status.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Status.Size = New System.Drawing.Size(348, 19)
        Me.Status.TabIndex = 5
        Me.Status.TabStop = False
        '
        'StatusDescription
        '
        Me.StatusDescription.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.StatusDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusDescription.Location = New System.Drawing.Point(0, 0)
        Me.StatusDescription.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.StatusDescription.Name = "StatusDescription"
        Me.StatusDescription.Size = New System.Drawing.Size(204, 19)
        Me.StatusDescription.TabIndex = 6
        Me.StatusDescription.TabStop = False
        '
        'LogContextMenu
        '
        Me.LogContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogCopy, Me.LogSave, Me.LogClear})
        Me.LogContextMenu.Name = "LogContextMenu"
        Me.LogContextMenu.Size = New System.Drawing.Size(124, 70)
        '
        'LogCopy
        '
        Me.LogCopy.Name = "LogCopy"
        Me.LogCopy.Size = New System.Drawing.Size(123, 22)
        Me.LogCopy.Text = "選択コピー"
        '
        'LogSave
        '
        Me.LogSave.Name = "LogSave"
        Me.LogSave.Size = New System.Drawing.Size(123, 22)
        Me.LogSave.Text = "保存"
        '
        'LogClear
        '
        Me.LogClear.Name = "LogClear"
        Me.LogClear.Size = New System.Drawing.Size(123, 22)
        Me.LogClear.Text = "すべてクリア"
        '
        'Log
        '
        Me.Log.AllowUserToAddRows = False
        Me.Log.AllowUserToDeleteRows = False
        Me.Log.AllowUserToResizeRows = False
        Me.Log.AutoGenerateColumns = False
        Me.Log.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Log.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Log.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.Log.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Log.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TimeDataGridViewTextBoxColumn, Me.TypeDataGridViewTextBoxColumn, Me.TextDataGridViewTextBoxColumn, Me.Column1})
        Me.Log.DataSource = Me.BindingSource1
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Log.DefaultCellStyle = DataGridViewCellStyle7
        Me.Log.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Log.Location = New System.Drawing.Point(0, 0)
        Me.Log.Name = "Log"
        Me.Log.ReadOnly = True
        Me.Log.RowHeadersVisible = False
        Me.Log.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Control
        Me.Log.RowTemplate.Height = 18
        Me.Log.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Log.Size = New System.Drawing.Size(556, 131)
        Me.Log.TabIndex = 4
        '
        'TimeDataGridViewTextBoxColumn
        '
        Me.TimeDataGridViewTextBoxColumn.DataPropertyName = "Time"
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Format = "MM/dd HH:mm:ss"
        DataGridViewCellStyle16.NullValue = Nothing
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Control
        Me.TimeDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle16
        Me.TimeDataGridViewTextBoxColumn.HeaderText = "Time"
        Me.TimeDataGridViewTextBoxColumn.Name = "TimeDataGridViewTextBoxColumn"
        Me.TimeDataGridViewTextBoxColumn.ReadOnly = True
        Me.TimeDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TypeDataGridViewTextBoxColumn
        '
        Me.TypeDataGridViewTextBoxColumn.DataPropertyName = "Type"
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Control
        Me.TypeDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle17
        Me.TypeDataGridViewTextBoxColumn.HeaderText = "Type"
        Me.TypeDataGridViewTextBoxColumn.Name = "TypeDataGridViewTextBoxColumn"
        Me.TypeDataGridViewTextBoxColumn.ReadOnly = True
        Me.TypeDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TextDataGridViewTextBoxColumn
        '
        Me.TextDataGridViewTextBoxColumn.DataPropertyName = "Text"
        Me.TextDataGridViewTextBoxColumn.HeaderText = "Log"
        Me.TextDataGridViewTextBoxColumn.Name = "TextDataGridViewTextBoxColumn"
        Me.TextDataGridViewTextBoxColumn.ReadOnly = True
        Me.TextDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Control
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle18
        Me.Column1.HeaderText = ""
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'BindingSource1
        '
        Me.BindingSource1.AllowNew = True
        Me.BindingSource1.DataMember = "LogTable"
        Me.BindingSource1.DataSource = Me.LogDataSet1
        '
        'LogDataSet1
        '
        Me.LogDataSet1.DataSetName = "LogDataSet"
        Me.LogDataSet1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'StretchEchoPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Log)
        Me.Controls.Add(Me.StatusSplit)
        Me.Name = "StretchEchoPanel"
        Me.Size = New System.Drawing.Size(556, 150)
        Me.StatusSplit.Panel1.ResumeLayout(False)
        Me.StatusSplit.Panel2.ResumeLayout(False)
        CType(Me.StatusSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusSplit.ResumeLayout(False)
        Me.LogContextMenu.ResumeLayout(False)
        CType(Me.Log, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogDataSet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents StatusDescription As SingleLineLabel
    Private WithEvents Log As System.Windows.Forms.DataGridView
    Private WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Private WithEvents LogDataSet1 As LogDataSet
    Private WithEvents LogSave As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Status As SingleLineLabel
    Private WithEvents StatusSplit As System.Windows.Forms.SplitContainer
    Private WithEvents LogContextMenu As System.Windows.Forms.ContextMenuStrip
    Private WithEvents LogCopy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents LogClear As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents TimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents TypeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents TextDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
