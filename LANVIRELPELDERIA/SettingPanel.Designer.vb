<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingPanel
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
        Me.components = New System.ComponentModel.Container()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("サンプル画像表示")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("一般設定", New System.Windows.Forms.TreeNode() {TreeNode1})
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("エントリータスク")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("アーカイブタスク")
        Me.Splitter = New System.Windows.Forms.SplitContainer()
        Me.TreeView = New System.Windows.Forms.TreeView()
        Me.ListControlPanel = New System.Windows.Forms.Panel()
        Me.ListUp = New System.Windows.Forms.Button()
        Me.ListDown = New System.Windows.Forms.Button()
        Me.ListDel = New System.Windows.Forms.Button()
        Me.ListNew = New System.Windows.Forms.Button()
        Me.SettingBasePanel = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ConfigArchiveTaskPanel = New LANVIREL.PELDERIA.ConfigArchiveTaskPanel()
        Me.ConfigMessagePanel1 = New LANVIREL.PELDERIA.ConfigMessagePanel()
        Me.ConfigImagingPanel1 = New LANVIREL.PELDERIA.ConfigImagingPanel()
        Me.ConfigRootPanel1 = New LANVIREL.PELDERIA.ConfigRootPanel()
        Me.PresetEntryTaskPanelControl1 = New LANVIREL.PELDERIA.PresetEntryTaskPanelControl()
        Me.PresetArchiveTaskPanelControl1 = New LANVIREL.PELDERIA.PresetArchiveTaskPanelControl()
        Me.SubListControlPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SubListNew = New System.Windows.Forms.Button()
        Me.ToolTipText = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.Splitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Splitter.Panel1.SuspendLayout()
        Me.Splitter.Panel2.SuspendLayout()
        Me.Splitter.SuspendLayout()
        Me.ListControlPanel.SuspendLayout()
        Me.SettingBasePanel.SuspendLayout()
        Me.SubListControlPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Splitter
        '
        Me.Splitter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Splitter.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.Splitter.Location = New System.Drawing.Point(0, 0)
        Me.Splitter.Name = "Splitter"
        '
        'Splitter.Panel1
        '
        Me.Splitter.Panel1.Controls.Add(Me.TreeView)
        Me.Splitter.Panel1.Controls.Add(Me.ListControlPanel)
        Me.Splitter.Panel1MinSize = 0
        '
        'Splitter.Panel2
        '
        Me.Splitter.Panel2.Controls.Add(Me.SettingBasePanel)
        Me.Splitter.Panel2MinSize = 0
        Me.Splitter.Size = New System.Drawing.Size(259, 516)
        Me.Splitter.SplitterDistance = 157
        Me.Splitter.SplitterWidth = 3
        Me.Splitter.TabIndex = 1
        Me.Splitter.TabStop = false
        '
        'TreeView
        '
        Me.TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView.Location = New System.Drawing.Point(0, 0)
        Me.TreeView.Name = "TreeView"
        TreeNode1.Name = "ConfigImaging"
        TreeNode1.Text = "サンプル画像表示"
        TreeNode2.Name = "ConfigRoot"
        TreeNode2.Text = "一般設定"
        TreeNode3.Name = "EntryTaskNode"
        TreeNode3.Text = "エントリータスク"
        TreeNode3.ToolTipText = "書庫内エントリーを操作するタスクを設定します"
        TreeNode4.Name = "ArchiveTaskNode"
        TreeNode4.Text = "アーカイブタスク"
        TreeNode4.ToolTipText = "書庫を操作するタスクを設定します"
        Me.TreeView.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode2, TreeNode3, TreeNode4})
        Me.TreeView.ShowNodeToolTips = true
        Me.TreeView.Size = New System.Drawing.Size(157, 493)
        Me.TreeView.TabIndex = 0
        '
        'ListControlPanel
        '
        Me.ListControlPanel.Controls.Add(Me.ListUp)
        Me.ListControlPanel.Controls.Add(Me.ListDown)
        Me.ListControlPanel.Controls.Add(Me.ListDel)
        Me.ListControlPanel.Controls.Add(Me.ListNew)
        Me.ListControlPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListControlPanel.Location = New System.Drawing.Point(0, 493)
        Me.ListControlPanel.Name = "ListControlPanel"
        Me.ListControlPanel.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.ListControlPanel.Size = New System.Drawing.Size(157, 23)
        Me.ListControlPanel.TabIndex = 1
        '
        'ListUp
        '
        Me.ListUp.AutoSize = true
        Me.ListUp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ListUp.Dock = System.Windows.Forms.DockStyle.Right
        Me.ListUp.Font = New System.Drawing.Font("ＭＳ ゴシック", 7!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.ListUp.Location = New System.Drawing.Point(107, 0)
        Me.ListUp.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ListUp.Name = "ListUp"
        Me.ListUp.Size = New System.Drawing.Size(25, 22)
        Me.ListUp.TabIndex = 2
        Me.ListUp.Text = "▲"
        Me.ListUp.UseVisualStyleBackColor = true
        '
        'ListDown
        '
        Me.ListDown.AutoSize = true
        Me.ListDown.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ListDown.Dock = System.Windows.Forms.DockStyle.Right
        Me.ListDown.Font = New System.Drawing.Font("ＭＳ ゴシック", 7!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.ListDown.Location = New System.Drawing.Point(132, 0)
        Me.ListDown.Margin = New System.Windows.Forms.Padding(0)
        Me.ListDown.Name = "ListDown"
        Me.ListDown.Size = New System.Drawing.Size(25, 22)
        Me.ListDown.TabIndex = 3
        Me.ListDown.Text = "▼"
        Me.ListDown.UseVisualStyleBackColor = true
        '
        'ListDel
        '
        Me.ListDel.AutoSize = true
        Me.ListDel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ListDel.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListDel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.ListDel.Location = New System.Drawing.Point(33, 0)
        Me.ListDel.Margin = New System.Windows.Forms.Padding(0)
        Me.ListDel.Name = "ListDel"
        Me.ListDel.Size = New System.Drawing.Size(33, 22)
        Me.ListDel.TabIndex = 1
        Me.ListDel.Text = "Del"
        Me.ListDel.UseVisualStyleBackColor = true
        '
        'ListNew
        '
        Me.ListNew.AutoSize = true
        Me.ListNew.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ListNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListNew.Font = New System.Drawing.Font("ＭＳ ゴシック", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.ListNew.Location = New System.Drawing.Point(0, 0)
        Me.ListNew.Margin = New System.Windows.Forms.Padding(0)
        Me.ListNew.Name = "ListNew"
        Me.ListNew.Size = New System.Drawing.Size(33, 22)
        Me.ListNew.TabIndex = 0
        Me.ListNew.Text = "New"
        Me.ListNew.UseVisualStyleBackColor = true
        '
        'SettingBasePanel
        '
        Me.SettingBasePanel.Controls.Add(Me.Panel1)
        Me.SettingBasePanel.Controls.Add(Me.ConfigArchiveTaskPanel)
        Me.SettingBasePanel.Controls.Add(Me.ConfigMessagePanel1)
        Me.SettingBasePanel.Controls.Add(Me.ConfigImagingPanel1)
        Me.SettingBasePanel.Controls.Add(Me.ConfigRootPanel1)
        Me.SettingBasePanel.Controls.Add(Me.PresetEntryTaskPanelControl1)
        Me.SettingBasePanel.Controls.Add(Me.PresetArchiveTaskPanelControl1)
        Me.SettingBasePanel.Controls.Add(Me.SubListControlPanel)
        Me.SettingBasePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingBasePanel.Location = New System.Drawing.Point(0, 0)
        Me.SettingBasePanel.Name = "SettingBasePanel"
        Me.SettingBasePanel.Size = New System.Drawing.Size(99, 516)
        Me.SettingBasePanel.TabIndex = 0
        Me.SettingBasePanel.TabStop = false
        Me.SettingBasePanel.Text = "操作が選択されていません"
        '
        'Panel1
        '
        Me.Panel1.AutoSize = true
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 37)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(93, 0)
        Me.Panel1.TabIndex = 0
        '
        'ConfigArchiveTaskPanel
        '
        Me.ConfigArchiveTaskPanel.AppBase = Nothing
        Me.ConfigArchiveTaskPanel.AutoScroll = true
        Me.ConfigArchiveTaskPanel.Location = New System.Drawing.Point(279, 207)
        Me.ConfigArchiveTaskPanel.Name = "ConfigArchiveTaskPanel"
        Me.ConfigArchiveTaskPanel.Size = New System.Drawing.Size(200, 100)
        Me.ConfigArchiveTaskPanel.TabIndex = 6
        '
        'ConfigMessagePanel1
        '
        Me.ConfigMessagePanel1.AppBase = Nothing
        Me.ConfigMessagePanel1.Location = New System.Drawing.Point(229, 171)
        Me.ConfigMessagePanel1.Message = "タスクが選択されていません。タスクを選択するか、Newボタンを押して新規に追加できます。"
        Me.ConfigMessagePanel1.Name = "ConfigMessagePanel1"
        Me.ConfigMessagePanel1.ReadOnly = false
        Me.ConfigMessagePanel1.Size = New System.Drawing.Size(150, 150)
        Me.ConfigMessagePanel1.TabIndex = 5
        Me.ConfigMessagePanel1.TabStop = false
        '
        'ConfigImagingPanel1
        '
        Me.ConfigImagingPanel1.AppBase = Nothing
        Me.ConfigImagingPanel1.AutoScroll = true
        Me.ConfigImagingPanel1.Location = New System.Drawing.Point(139, 134)
        Me.ConfigImagingPanel1.Name = "ConfigImagingPanel1"
        Me.ConfigImagingPanel1.Size = New System.Drawing.Size(259, 150)
        Me.ConfigImagingPanel1.TabIndex = 4
        '
        'ConfigRootPanel1
        '
        Me.ConfigRootPanel1.AppBase = Nothing
        Me.ConfigRootPanel1.AutoScroll = true
        Me.ConfigRootPanel1.Location = New System.Drawing.Point(81, 97)
        Me.ConfigRootPanel1.Name = "ConfigRootPanel1"
        Me.ConfigRootPanel1.Size = New System.Drawing.Size(192, 111)
        Me.ConfigRootPanel1.TabIndex = 3
        '
        'PresetEntryTaskPanelControl1
        '
        Me.PresetEntryTaskPanelControl1.AppBase = Nothing
        Me.PresetEntryTaskPanelControl1.CurrentPreset = Nothing
        Me.PresetEntryTaskPanelControl1.Location = New System.Drawing.Point(49, 82)
        Me.PresetEntryTaskPanelControl1.Name = "PresetEntryTaskPanelControl1"
        Me.PresetEntryTaskPanelControl1.Size = New System.Drawing.Size(233, 225)
        Me.PresetEntryTaskPanelControl1.TabIndex = 2
        '
        'PresetArchiveTaskPanelControl1
        '
        Me.PresetArchiveTaskPanelControl1.AppBase = Nothing
        Me.PresetArchiveTaskPanelControl1.CurrentPreset = Nothing
        Me.PresetArchiveTaskPanelControl1.Location = New System.Drawing.Point(9, 52)
        Me.PresetArchiveTaskPanelControl1.Name = "PresetArchiveTaskPanelControl1"
        Me.PresetArchiveTaskPanelControl1.Size = New System.Drawing.Size(316, 292)
        Me.PresetArchiveTaskPanelControl1.SizeEventEnable = false
        Me.PresetArchiveTaskPanelControl1.TabIndex = 1
        '
        'SubListControlPanel
        '
        Me.SubListControlPanel.AutoSize = true
        Me.SubListControlPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SubListControlPanel.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.SubListControlPanel.ColumnCount = 2
        Me.SubListControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.SubListControlPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.SubListControlPanel.Controls.Add(Me.Label3, 0, 0)
        Me.SubListControlPanel.Controls.Add(Me.SubListNew, 1, 0)
        Me.SubListControlPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SubListControlPanel.Location = New System.Drawing.Point(3, 15)
        Me.SubListControlPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.SubListControlPanel.Name = "SubListControlPanel"
        Me.SubListControlPanel.RowCount = 1
        Me.SubListControlPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.SubListControlPanel.Size = New System.Drawing.Size(93, 22)
        Me.SubListControlPanel.TabIndex = 0
        Me.SubListControlPanel.Visible = false
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(5, 1)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "新規タスクの作成"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SubListNew
        '
        Me.SubListNew.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.SubListNew.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SubListNew.Location = New System.Drawing.Point(97, 1)
        Me.SubListNew.Margin = New System.Windows.Forms.Padding(0)
        Me.SubListNew.Name = "SubListNew"
        Me.SubListNew.Size = New System.Drawing.Size(10, 20)
        Me.SubListNew.TabIndex = 0
        Me.SubListNew.Text = "New"
        Me.SubListNew.UseVisualStyleBackColor = true
        '
        'SettingPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Splitter)
        Me.Name = "SettingPanel"
        Me.Size = New System.Drawing.Size(259, 516)
        Me.Splitter.Panel1.ResumeLayout(false)
        Me.Splitter.Panel2.ResumeLayout(false)
        CType(Me.Splitter,System.ComponentModel.ISupportInitialize).EndInit
        Me.Splitter.ResumeLayout(false)
        Me.ListControlPanel.ResumeLayout(false)
        Me.ListControlPanel.PerformLayout
        Me.SettingBasePanel.ResumeLayout(false)
        Me.SettingBasePanel.PerformLayout
        Me.SubListControlPanel.ResumeLayout(false)
        Me.SubListControlPanel.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Private WithEvents Splitter As System.Windows.Forms.SplitContainer
    Private WithEvents ListControlPanel As System.Windows.Forms.Panel
    Private WithEvents ListUp As System.Windows.Forms.Button
    Private WithEvents ListDown As System.Windows.Forms.Button
    Private WithEvents ListDel As System.Windows.Forms.Button
    Private WithEvents ListNew As System.Windows.Forms.Button
    Private WithEvents SettingBasePanel As System.Windows.Forms.GroupBox
    Private WithEvents ConfigArchiveTaskPanel As LANVIREL.PELDERIA.ConfigArchiveTaskPanel
    Private WithEvents TreeView As System.Windows.Forms.TreeView
    Private WithEvents PresetArchiveTaskPanelControl1 As PresetArchiveTaskPanelControl
    Private WithEvents PresetEntryTaskPanelControl1 As PresetEntryTaskPanelControl
    Private WithEvents ConfigRootPanel1 As LANVIREL.PELDERIA.ConfigRootPanel
    Private WithEvents ConfigImagingPanel1 As LANVIREL.PELDERIA.ConfigImagingPanel
    Private WithEvents ConfigMessagePanel1 As ConfigMessagePanel
    Private WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents SubListNew As System.Windows.Forms.Button
    Private WithEvents SubListControlPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolTipText As System.Windows.Forms.ToolTip

End Class
