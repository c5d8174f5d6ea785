<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppDlg
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppDlg))
        Me.ctxLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctxLogSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxLogCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxLogAllCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxLogClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainSplit = New System.Windows.Forms.SplitContainer()
        Me.SampleSplitter = New System.Windows.Forms.SplitContainer()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.EntriesTabPage = New System.Windows.Forms.TabPage()
        Me.ArchiveInfoPanel1 = New LANVIREL.PELDERIA.ArchiveInfoPanel()
        Me.SettingTabPage = New System.Windows.Forms.TabPage()
        Me.PresetPanel = New LANVIREL.PELDERIA.SettingPanel()
        Me.CoverLoader1 = New LANVIREL.PELDERIA.CoverLoader()
        Me.LogSplit = New System.Windows.Forms.SplitContainer()
        Me.lstFile = New LANVIREL.PELDERIA.FileListPanel()
        Me.StretchEchoPanel1 = New LANVIREL.PELDERIA.StretchEchoPanel()
        Me.TreeSplitter = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New LANVIREL.PELDERIA.TreeView()
        Me.ctxLog.SuspendLayout()
        CType(Me.MainSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainSplit.Panel1.SuspendLayout()
        Me.MainSplit.Panel2.SuspendLayout()
        Me.MainSplit.SuspendLayout()
        CType(Me.SampleSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SampleSplitter.Panel1.SuspendLayout()
        Me.SampleSplitter.Panel2.SuspendLayout()
        Me.SampleSplitter.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.EntriesTabPage.SuspendLayout()
        Me.SettingTabPage.SuspendLayout()
        CType(Me.LogSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LogSplit.Panel1.SuspendLayout()
        Me.LogSplit.Panel2.SuspendLayout()
        Me.LogSplit.SuspendLayout()
        CType(Me.TreeSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TreeSplitter.Panel1.SuspendLayout()
        Me.TreeSplitter.Panel2.SuspendLayout()
        Me.TreeSplitter.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctxLog
        '
        Me.ctxLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctxLogSelectAll, Me.ctxLogCopy, Me.ctxLogAllCopy, Me.ctxLogClear})
        Me.ctxLog.Name = "ctxLog"
        Me.ctxLog.Size = New System.Drawing.Size(127, 92)
        '
        'ctxLogSelectAll
        '
        Me.ctxLogSelectAll.Name = "ctxLogSelectAll"
        Me.ctxLogSelectAll.Size = New System.Drawing.Size(126, 22)
        Me.ctxLogSelectAll.Text = "すべて選択"
        '
        'ctxLogCopy
        '
        Me.ctxLogCopy.Name = "ctxLogCopy"
        Me.ctxLogCopy.Size = New System.Drawing.Size(126, 22)
        Me.ctxLogCopy.Text = "コピー"
        '
        'ctxLogAllCopy
        '
        Me.ctxLogAllCopy.Name = "ctxLogAllCopy"
        Me.ctxLogAllCopy.Size = New System.Drawing.Size(126, 22)
        Me.ctxLogAllCopy.Text = "すべてコピー"
        '
        'ctxLogClear
        '
        Me.ctxLogClear.Name = "ctxLogClear"
        Me.ctxLogClear.Size = New System.Drawing.Size(126, 22)
        Me.ctxLogClear.Text = "ログをクリア"
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 60000
        Me.ToolTip.InitialDelay = 200
        Me.ToolTip.ReshowDelay = 100
        '
        'MainSplit
        '
        Me.MainSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplit.Location = New System.Drawing.Point(0, 0)
        Me.MainSplit.Name = "MainSplit"
        Me.MainSplit.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'MainSplit.Panel1
        '
        Me.MainSplit.Panel1.Controls.Add(Me.SampleSplitter)
        Me.MainSplit.Panel1MinSize = 0
        '
        'MainSplit.Panel2
        '
        Me.MainSplit.Panel2.Controls.Add(Me.LogSplit)
        Me.MainSplit.Panel2MinSize = 0
        Me.MainSplit.Size = New System.Drawing.Size(935, 699)
        Me.MainSplit.SplitterDistance = 345
        Me.MainSplit.SplitterWidth = 3
        Me.MainSplit.TabIndex = 100
        Me.MainSplit.TabStop = False
        '
        'SampleSplitter
        '
        Me.SampleSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SampleSplitter.Location = New System.Drawing.Point(0, 0)
        Me.SampleSplitter.Name = "SampleSplitter"
        '
        'SampleSplitter.Panel1
        '
        Me.SampleSplitter.Panel1.Controls.Add(Me.tabMain)
        Me.SampleSplitter.Panel1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        '
        'SampleSplitter.Panel2
        '
        Me.SampleSplitter.Panel2.Controls.Add(Me.CoverLoader1)
        Me.SampleSplitter.Panel2.Padding = New System.Windows.Forms.Padding(0, 0, 1, 3)
        Me.SampleSplitter.Size = New System.Drawing.Size(935, 345)
        Me.SampleSplitter.SplitterDistance = 487
        Me.SampleSplitter.SplitterWidth = 3
        Me.SampleSplitter.TabIndex = 8
        Me.SampleSplitter.TabStop = False
        '
        'tabMain
        '
        Me.tabMain.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabMain.Controls.Add(Me.EntriesTabPage)
        Me.tabMain.Controls.Add(Me.SettingTabPage)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 3)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Padding = New System.Drawing.Point(0, 0)
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.ShowToolTips = True
        Me.tabMain.Size = New System.Drawing.Size(487, 342)
        Me.tabMain.TabIndex = 1
        '
        'EntriesTabPage
        '
        Me.EntriesTabPage.Controls.Add(Me.ArchiveInfoPanel1)
        Me.EntriesTabPage.Location = New System.Drawing.Point(4, 24)
        Me.EntriesTabPage.Margin = New System.Windows.Forms.Padding(0)
        Me.EntriesTabPage.Name = "EntriesTabPage"
        Me.EntriesTabPage.Size = New System.Drawing.Size(479, 314)
        Me.EntriesTabPage.TabIndex = 5
        Me.EntriesTabPage.Text = "エントリーリスト"
        Me.EntriesTabPage.UseVisualStyleBackColor = True
        '
        'ArchiveInfoPanel1
        '
        Me.ArchiveInfoPanel1.AppBase = Nothing
        Me.ArchiveInfoPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ArchiveInfoPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ArchiveInfoPanel1.Name = "ArchiveInfoPanel1"
        Me.ArchiveInfoPanel1.Size = New System.Drawing.Size(479, 314)
        Me.ArchiveInfoPanel1.TabIndex = 2
        '
        'SettingTabPage
        '
        Me.SettingTabPage.Controls.Add(Me.PresetPanel)
        Me.SettingTabPage.Location = New System.Drawing.Point(4, 24)
        Me.SettingTabPage.Name = "SettingTabPage"
        Me.SettingTabPage.Size = New System.Drawing.Size(479, 314)
        Me.SettingTabPage.TabIndex = 2
        Me.SettingTabPage.Text = "設定"
        Me.SettingTabPage.UseVisualStyleBackColor = True
        '
        'PresetPanel
        '
        Me.PresetPanel.AppBase = Nothing
        Me.PresetPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PresetPanel.Location = New System.Drawing.Point(0, 0)
        Me.PresetPanel.Name = "PresetPanel"
        Me.PresetPanel.Size = New System.Drawing.Size(479, 314)
        Me.PresetPanel.SizeEventEnable = False
        Me.PresetPanel.TabIndex = 3
        '
        'CoverLoader1
        '
        Me.CoverLoader1.AppBase = Nothing
        Me.CoverLoader1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.CoverLoader1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CoverLoader1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CoverLoader1.Location = New System.Drawing.Point(0, 0)
        Me.CoverLoader1.Name = "CoverLoader1"
        Me.CoverLoader1.Size = New System.Drawing.Size(444, 342)
        Me.CoverLoader1.TabIndex = 13
        Me.CoverLoader1.TabStop = False
        '
        'LogSplit
        '
        Me.LogSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogSplit.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.LogSplit.Location = New System.Drawing.Point(0, 0)
        Me.LogSplit.Name = "LogSplit"
        Me.LogSplit.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'LogSplit.Panel1
        '
        Me.LogSplit.Panel1.Controls.Add(Me.lstFile)
        '
        'LogSplit.Panel2
        '
        Me.LogSplit.Panel2.Controls.Add(Me.StretchEchoPanel1)
        Me.LogSplit.Size = New System.Drawing.Size(935, 351)
        Me.LogSplit.SplitterDistance = 207
        Me.LogSplit.TabIndex = 100
        Me.LogSplit.TabStop = False
        '
        'lstFile
        '
        Me.lstFile.AppBase = Nothing
        Me.lstFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFile.Location = New System.Drawing.Point(0, 0)
        Me.lstFile.Name = "lstFile"
        Me.lstFile.Size = New System.Drawing.Size(935, 207)
        Me.lstFile.TabIndex = 4
        '
        'StretchEchoPanel1
        '
        Me.StretchEchoPanel1.AppBase = Nothing
        Me.StretchEchoPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StretchEchoPanel1.Location = New System.Drawing.Point(0, 0)
        Me.StretchEchoPanel1.MinimumSize = New System.Drawing.Size(0, 38)
        Me.StretchEchoPanel1.Name = "StretchEchoPanel1"
        Me.StretchEchoPanel1.Size = New System.Drawing.Size(935, 140)
        Me.StretchEchoPanel1.TabIndex = 5
        '
        'TreeSplitter
        '
        Me.TreeSplitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeSplitter.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.TreeSplitter.Location = New System.Drawing.Point(0, 0)
        Me.TreeSplitter.Name = "TreeSplitter"
        '
        'TreeSplitter.Panel1
        '
        Me.TreeSplitter.Panel1.Controls.Add(Me.TreeView1)
        '
        'TreeSplitter.Panel2
        '
        Me.TreeSplitter.Panel2.Controls.Add(Me.MainSplit)
        Me.TreeSplitter.Size = New System.Drawing.Size(1038, 699)
        Me.TreeSplitter.SplitterDistance = 99
        Me.TreeSplitter.TabIndex = 100
        Me.TreeSplitter.TabStop = False
        '
        'TreeView1
        '
        Me.TreeView1.AppBase = Nothing
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.MinimumSize = New System.Drawing.Size(66, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(99, 699)
        Me.TreeView1.TabIndex = 0
        '
        'AppDlg
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1038, 699)
        Me.Controls.Add(Me.TreeSplitter)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "AppDlg"
        Me.Text = "BrinoLinArchiveShelf"
        Me.ctxLog.ResumeLayout(False)
        Me.MainSplit.Panel1.ResumeLayout(False)
        Me.MainSplit.Panel2.ResumeLayout(False)
        CType(Me.MainSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainSplit.ResumeLayout(False)
        Me.SampleSplitter.Panel1.ResumeLayout(False)
        Me.SampleSplitter.Panel2.ResumeLayout(False)
        CType(Me.SampleSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SampleSplitter.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.EntriesTabPage.ResumeLayout(False)
        Me.SettingTabPage.ResumeLayout(False)
        Me.LogSplit.Panel1.ResumeLayout(False)
        Me.LogSplit.Panel2.ResumeLayout(False)
        CType(Me.LogSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LogSplit.ResumeLayout(False)
        Me.TreeSplitter.Panel1.ResumeLayout(False)
        Me.TreeSplitter.Panel2.ResumeLayout(False)
        CType(Me.TreeSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TreeSplitter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents EntriesTabPage As System.Windows.Forms.TabPage
    Private WithEvents tabMain As System.Windows.Forms.TabControl
    Private WithEvents SettingTabPage As System.Windows.Forms.TabPage
    Private WithEvents MainSplit As System.Windows.Forms.SplitContainer
    Private WithEvents ToolTip As System.Windows.Forms.ToolTip
    Private WithEvents ctxLog As System.Windows.Forms.ContextMenuStrip
    Private WithEvents ctxLogClear As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ctxLogSelectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ctxLogCopy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ctxLogAllCopy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents lstFile As LANVIREL.PELDERIA.FileListPanel
    Private WithEvents SampleSplitter As System.Windows.Forms.SplitContainer
    Private WithEvents PresetPanel As LANVIREL.PELDERIA.SettingPanel
    Private WithEvents ArchiveInfoPanel1 As LANVIREL.PELDERIA.ArchiveInfoPanel
    Private WithEvents CoverLoader1 As CoverLoader
    Private WithEvents TreeSplitter As System.Windows.Forms.SplitContainer
    Private WithEvents TreeView1 As LANVIREL.PELDERIA.TreeView
    Private WithEvents LogSplit As System.Windows.Forms.SplitContainer
    Private WithEvents StretchEchoPanel1 As StretchEchoPanel
End Class
