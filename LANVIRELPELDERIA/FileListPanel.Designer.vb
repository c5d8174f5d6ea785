Imports Logic.TypeUtility
Imports Logic.WinAPI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileListPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl1 はコンポーネント デザイナのクラスのインスタンスを置き換えるために dispose をオーバーライドします。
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

    'コンポーネント デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle15 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle16 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lstFile = New System.Windows.Forms.DataGridView()
        Me.colPlan = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colPresetName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDeleteTarget = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFolder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colByteSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDateCreated = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDateAccess = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDateLastWrited = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLast = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ctxFileList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxFileListFlush = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListCrcCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxFileListFileAttribute = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListFileHiddenOn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListFileHiddenOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxFileListFolderHiddenOn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListFolderHiddenOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListItemRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListIsDropFolderRecursiveLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctxFileListPlanScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListPlanCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListPlanCancelUserCmd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListPlanCancelIsDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListPlanCancelDeleteTarget = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxFileListPlanExecute = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.lstFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxFileList.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstFile
        '
        Me.lstFile.AllowDrop = True
        Me.lstFile.AllowUserToAddRows = False
        Me.lstFile.AllowUserToDeleteRows = False
        Me.lstFile.AllowUserToOrderColumns = True
        Me.lstFile.AllowUserToResizeRows = False
        Me.lstFile.BackgroundColor = System.Drawing.SystemColors.Window
        Me.lstFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstFile.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.lstFile.ColumnHeadersHeight = 17
        Me.lstFile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.lstFile.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPlan, Me.colPresetName, Me.colDeleteTarget, Me.colName, Me.colFolder, Me.colByteSize, Me.colDateCreated, Me.colDateAccess, Me.colDateLastWrited, Me.colPath, Me.colLast})
        Me.lstFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFile.EnableHeadersVisualStyles = False
        Me.lstFile.GridColor = System.Drawing.SystemColors.Window
        Me.lstFile.Location = New System.Drawing.Point(0, 0)
        Me.lstFile.Name = "lstFile"
        Me.lstFile.RowHeadersVisible = False
        Me.lstFile.RowTemplate.Height = 18
        Me.lstFile.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.lstFile.Size = New System.Drawing.Size(605, 150)
        Me.lstFile.TabIndex = 1
        '
        'colPlan
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.NullValue = False
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(40, 0, 0, 0)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.WindowText
        Me.colPlan.DefaultCellStyle = DataGridViewCellStyle1
        Me.colPlan.Frozen = True
        Me.colPlan.HeaderText = "予定"
        Me.colPlan.Name = "colPlan"
        Me.colPlan.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colPlan.Width = 54
        '
        'colPresetName
        '
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Control
        Me.colPresetName.DefaultCellStyle = DataGridViewCellStyle15
        Me.colPresetName.Frozen = True
        Me.colPresetName.HeaderText = "プリセット"
        Me.colPresetName.Name = "colPresetName"
        Me.colPresetName.ReadOnly = True
        '
        'colDeleteTarget
        '
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Control
        Me.colDeleteTarget.DefaultCellStyle = DataGridViewCellStyle16
        Me.colDeleteTarget.Frozen = True
        Me.colDeleteTarget.HeaderText = "削除対象"
        Me.colDeleteTarget.Name = "colDeleteTarget"
        Me.colDeleteTarget.ReadOnly = True
        '
        'colName
        '
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(20, 0, 4, 0)
        Me.colName.DefaultCellStyle = DataGridViewCellStyle2
        Me.colName.HeaderText = "名前"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.Width = 54
        '
        'colFolder
        '
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(20, 0, 4, 0)
        Me.colFolder.DefaultCellStyle = DataGridViewCellStyle3
        Me.colFolder.HeaderText = "フォルダ"
        Me.colFolder.Name = "colFolder"
        Me.colFolder.ReadOnly = True
        Me.colFolder.Width = 65
        '
        'colByteSize
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.colByteSize.DefaultCellStyle = DataGridViewCellStyle4
        Me.colByteSize.HeaderText = "バイトサイズ"
        Me.colByteSize.Name = "colByteSize"
        Me.colByteSize.ReadOnly = True
        Me.colByteSize.Width = 86
        '
        'colDateCreated
        '
        DataGridViewCellStyle5.Format = "g"
        DataGridViewCellStyle5.NullValue = Nothing
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.colDateCreated.DefaultCellStyle = DataGridViewCellStyle5
        Me.colDateCreated.HeaderText = "作成日"
        Me.colDateCreated.Name = "colDateCreated"
        Me.colDateCreated.ReadOnly = True
        Me.colDateCreated.Width = 66
        '
        'colDateAccess
        '
        DataGridViewCellStyle6.Format = "g"
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.colDateAccess.DefaultCellStyle = DataGridViewCellStyle6
        Me.colDateAccess.HeaderText = "最終アクセス日"
        Me.colDateAccess.Name = "colDateAccess"
        Me.colDateAccess.ReadOnly = True
        Me.colDateAccess.Width = 102
        '
        'colDateLastWrited
        '
        DataGridViewCellStyle7.Format = "g"
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.colDateLastWrited.DefaultCellStyle = DataGridViewCellStyle7
        Me.colDateLastWrited.HeaderText = "最終更新日"
        Me.colDateLastWrited.Name = "colDateLastWrited"
        Me.colDateLastWrited.ReadOnly = True
        Me.colDateLastWrited.Width = 90
        '
        'colPath
        '
        DataGridViewCellStyle8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.colPath.DefaultCellStyle = DataGridViewCellStyle8
        Me.colPath.HeaderText = "フルパス"
        Me.colPath.Name = "colPath"
        Me.colPath.ReadOnly = True
        Me.colPath.Width = 67
        '
        'colLast
        '
        Me.colLast.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.InactiveCaption
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.colLast.DefaultCellStyle = DataGridViewCellStyle9
        Me.colLast.HeaderText = ""
        Me.colLast.Name = "colLast"
        Me.colLast.ReadOnly = True
        '
        'ctxFileList
        '
        Me.ctxFileList.BackColor = System.Drawing.SystemColors.Window
        Me.ctxFileList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxFileListFlush, Me.ctxFileListCrcCheck, Me.ToolStripMenuItem2, Me.ctxFileListFileAttribute, Me.ctxFileListItemRemove, Me.ctxFileListIsDropFolderRecursiveLoad, Me.ToolStripMenuItem4, Me.ctxFileListPlanScan, Me.ctxFileListPlanCancel, Me.ctxFileListPlanExecute})
        Me.ctxFileList.Name = "ctxFileList"
        Me.ctxFileList.Size = New System.Drawing.Size(227, 214)
        '
        'ctxFileListFlush
        '
        Me.ctxFileListFlush.Name = "ctxFileListFlush"
        Me.ctxFileListFlush.Size = New System.Drawing.Size(226, 22)
        Me.ctxFileListFlush.Text = "最新の情報に更新する"
        '
        'ctxFileListCrcCheck
        '
        Me.ctxFileListCrcCheck.Name = "ctxFileListCrcCheck"
        Me.ctxFileListCrcCheck.Size = New System.Drawing.Size(226, 22)
        Me.ctxFileListCrcCheck.Text = "書庫のCRC検査"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(223, 6)
        '
        'ctxFileListFileAttribute
        '
        Me.ctxFileListFileAttribute.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxFileListFileHiddenOn, Me.ctxFileListFileHiddenOff, Me.ToolStripSeparator1, Me.ctxFileListFolderHiddenOn, Me.ctxFileListFolderHiddenOff})
        Me.ctxFileListFileAttribute.Name = "ctxFileListFileAttribute"
        Me.ctxFileListFileAttribute.Size = New System.Drawing.Size(226, 22)
        Me.ctxFileListFileAttribute.Text = "隠し属性"
        '
        'ctxFileListFileHiddenOn
        '
        Me.ctxFileListFileHiddenOn.Name = "ctxFileListFileHiddenOn"
        Me.ctxFileListFileHiddenOn.Size = New System.Drawing.Size(181, 22)
        Me.ctxFileListFileHiddenOn.Text = "隠しファイル属性をON"
        '
        'ctxFileListFileHiddenOff
        '
        Me.ctxFileListFileHiddenOff.Name = "ctxFileListFileHiddenOff"
        Me.ctxFileListFileHiddenOff.Size = New System.Drawing.Size(181, 22)
        Me.ctxFileListFileHiddenOff.Text = "隠しファイル属性をOFF"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(178, 6)
        '
        'ctxFileListFolderHiddenOn
        '
        Me.ctxFileListFolderHiddenOn.Name = "ctxFileListFolderHiddenOn"
        Me.ctxFileListFolderHiddenOn.Size = New System.Drawing.Size(181, 22)
        Me.ctxFileListFolderHiddenOn.Text = "隠しフォルダ属性をON"
        '
        'ctxFileListFolderHiddenOff
        '
        Me.ctxFileListFolderHiddenOff.Name = "ctxFileListFolderHiddenOff"
        Me.ctxFileListFolderHiddenOff.Size = New System.Drawing.Size(181, 22)
        Me.ctxFileListFolderHiddenOff.Text = "隠しフォルダ属性をOFF"
        '
        'ctxFileListItemRemove
        '
        Me.ctxFileListItemRemove.Name = "ctxFileListItemRemove"
        Me.ctxFileListItemRemove.Size = New System.Drawing.Size(226, 22)
        Me.ctxFileListItemRemove.Text = "リストから削除"
        '
        'ctxFileListIsDropFolderRecursiveLoad
        '
        Me.ctxFileListIsDropFolderRecursiveLoad.CheckOnClick = True
        Me.ctxFileListIsDropFolderRecursiveLoad.Name = "ctxFileListIsDropFolderRecursiveLoad"
        Me.ctxFileListIsDropFolderRecursiveLoad.Size = New System.Drawing.Size(226, 22)
        Me.ctxFileListIsDropFolderRecursiveLoad.Text = "フォルダから再帰的にファイル取得"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(223, 6)
        '
        'ctxFileListPlanScan
        '
        Me.ctxFileListPlanScan.Name = "ctxFileListPlanScan"
        Me.ctxFileListPlanScan.Size = New System.Drawing.Size(226, 22)
        Me.ctxFileListPlanScan.Text = "予定をスキャン"
        '
        'ctxFileListPlanCancel
        '
        Me.ctxFileListPlanCancel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxFileListPlanCancelUserCmd, Me.ctxFileListPlanCancelIsDelete, Me.ctxFileListPlanCancelDeleteTarget})
        Me.ctxFileListPlanCancel.Name = "ctxFileListPlanCancel"
        Me.ctxFileListPlanCancel.Size = New System.Drawing.Size(226, 22)
        Me.ctxFileListPlanCancel.Text = "予定をキャンセル"
        '
        'ctxFileListPlanCancelUserCmd
        '
        Me.ctxFileListPlanCancelUserCmd.Name = "ctxFileListPlanCancelUserCmd"
        Me.ctxFileListPlanCancelUserCmd.Size = New System.Drawing.Size(201, 22)
        Me.ctxFileListPlanCancelUserCmd.Text = "ユーザーコマンドをキャンセル"
        '
        'ctxFileListPlanCancelIsDelete
        '
        Me.ctxFileListPlanCancelIsDelete.Name = "ctxFileListPlanCancelIsDelete"
        Me.ctxFileListPlanCancelIsDelete.Size = New System.Drawing.Size(201, 22)
        Me.ctxFileListPlanCancelIsDelete.Text = "ファイルの削除をキャンセル"
        '
        'ctxFileListPlanCancelDeleteTarget
        '
        Me.ctxFileListPlanCancelDeleteTarget.Name = "ctxFileListPlanCancelDeleteTarget"
        Me.ctxFileListPlanCancelDeleteTarget.Size = New System.Drawing.Size(201, 22)
        Me.ctxFileListPlanCancelDeleteTarget.Text = "削除対象をキャンセル"
        '
        'ctxFileListPlanExecute
        '
        Me.ctxFileListPlanExecute.Enabled = False
        Me.ctxFileListPlanExecute.Name = "ctxFileListPlanExecute"
        Me.ctxFileListPlanExecute.Size = New System.Drawing.Size(226, 22)
        Me.ctxFileListPlanExecute.Text = "予定を実行"
        '
        'FileListPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstFile)
        Me.Name = "FileListPanel"
        Me.Size = New System.Drawing.Size(605, 150)
        CType(Me.lstFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxFileList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ctxFileList As System.Windows.Forms.ContextMenuStrip
    Private WithEvents ctxFileListFlush As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ctxFileListCrcCheck As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ctxFileListItemRemove As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ctxFileListPlanScan As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ctxFileListPlanExecute As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ctxFileListIsDropFolderRecursiveLoad As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents lstFile As System.Windows.Forms.DataGridView
    Friend WithEvents colPlan As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colPresetName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDeleteTarget As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFolder As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colByteSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDateCreated As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDateAccess As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDateLastWrited As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLast As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ctxFileListPlanCancel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxFileListPlanCancelIsDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxFileListPlanCancelUserCmd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxFileListPlanCancelDeleteTarget As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxFileListFileAttribute As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ctxFileListFileHiddenOn As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ctxFileListFileHiddenOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ctxFileListFolderHiddenOn As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ctxFileListFolderHiddenOff As System.Windows.Forms.ToolStripMenuItem

End Class
