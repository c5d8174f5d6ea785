<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PresetArchiveTaskPanelControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' 必要なデザイナー変数です。
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' 使用中のリソースをすべてクリーンアップします。
    ''' </summary>
    ''' <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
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
    'Windows フォーム デザイナーでは、修正は
    'Windows フォーム デザイナーを使用して行ってください。  
    'コード エディターを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Split = New System.Windows.Forms.SplitContainer
        Me.ScanCmd = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.IsExtZip = New System.Windows.Forms.CheckBox
        Me.IsExtRar = New System.Windows.Forms.CheckBox
        Me.ScanCmdInsertContextButton = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.UserCmd = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.RenamePolicyText = New System.Windows.Forms.TextBox
        Me.RenamePolicyInsWord = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.CompressSetting = New System.Windows.Forms.TextBox
        Me.CompressSettingClr = New System.Windows.Forms.Button
        Me.CompressSettingButton = New System.Windows.Forms.Button
        Me.IsCompress = New System.Windows.Forms.CheckBox
        Me.IsFilteredDelete = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.UserCmdInsertContextButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.IsExtract = New System.Windows.Forms.CheckBox
        CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split.Panel1.SuspendLayout()
        Me.Split.Panel2.SuspendLayout()
        Me.Split.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Split
        '
        Me.Split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split.Location = New System.Drawing.Point(0, 0)
        Me.Split.Name = "Split"
        Me.Split.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split.Panel1
        '
        Me.Split.Panel1.Controls.Add(Me.ScanCmd)
        Me.Split.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Split.Panel1.Padding = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.Split.Panel1MinSize = 0
        '
        'Split.Panel2
        '
        Me.Split.Panel2.Controls.Add(Me.UserCmd)
        Me.Split.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.Split.Panel2.Controls.Add(Me.TableLayoutPanel3)
        Me.Split.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.Split.Panel2MinSize = 0
        Me.Split.Size = New System.Drawing.Size(247, 372)
        Me.Split.SplitterDistance = 116
        Me.Split.SplitterWidth = 3
        Me.Split.TabIndex = 1
        Me.Split.TabStop = False
        '
        'ScanCmd
        '
        Me.ScanCmd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanCmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScanCmd.Location = New System.Drawing.Point(1, 24)
        Me.ScanCmd.Margin = New System.Windows.Forms.Padding(0)
        Me.ScanCmd.Multiline = True
        Me.ScanCmd.Name = "ScanCmd"
        Me.ScanCmd.Size = New System.Drawing.Size(245, 92)
        Me.ScanCmd.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(245, 23)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel4.ColumnCount = 4
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.IsExtZip, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.IsExtRar, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.ScanCmdInsertContextButton, 3, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel4.Cursor = System.Windows.Forms.Cursors.Default
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(119, 0)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(150, 20)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'IsExtZip
        '
        Me.IsExtZip.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IsExtZip.AutoSize = True
        Me.IsExtZip.Location = New System.Drawing.Point(32, 0)
        Me.IsExtZip.Margin = New System.Windows.Forms.Padding(0)
        Me.IsExtZip.Name = "IsExtZip"
        Me.IsExtZip.Size = New System.Drawing.Size(40, 20)
        Me.IsExtZip.TabIndex = 1
        Me.IsExtZip.Tag = "zip"
        Me.IsExtZip.Text = "Zip"
        Me.IsExtZip.UseVisualStyleBackColor = True
        '
        'IsExtRar
        '
        Me.IsExtRar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IsExtRar.AutoSize = True
        Me.IsExtRar.Location = New System.Drawing.Point(72, 0)
        Me.IsExtRar.Margin = New System.Windows.Forms.Padding(0)
        Me.IsExtRar.Name = "IsExtRar"
        Me.IsExtRar.Size = New System.Drawing.Size(42, 20)
        Me.IsExtRar.TabIndex = 2
        Me.IsExtRar.Tag = "rar"
        Me.IsExtRar.Text = "Rar"
        Me.IsExtRar.UseVisualStyleBackColor = True
        '
        'ScanCmdInsertContextButton
        '
        Me.ScanCmdInsertContextButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScanCmdInsertContextButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ScanCmdInsertContextButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScanCmdInsertContextButton.Location = New System.Drawing.Point(117, 0)
        Me.ScanCmdInsertContextButton.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ScanCmdInsertContextButton.Name = "ScanCmdInsertContextButton"
        Me.ScanCmdInsertContextButton.Size = New System.Drawing.Size(33, 20)
        Me.ScanCmdInsertContextButton.TabIndex = 3
        Me.ScanCmdInsertContextButton.Text = "Ins"
        Me.ScanCmdInsertContextButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label5.Size = New System.Drawing.Size(32, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "対象"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label2.Size = New System.Drawing.Size(119, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "ユーザースキャンコマンド"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UserCmd
        '
        Me.UserCmd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserCmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UserCmd.Location = New System.Drawing.Point(1, 46)
        Me.UserCmd.Multiline = True
        Me.UserCmd.Name = "UserCmd"
        Me.UserCmd.Size = New System.Drawing.Size(245, 156)
        Me.UserCmd.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.IsCompress, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.IsFilteredDelete, 1, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(1, 202)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(245, 50)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.AutoSize = True
        Me.Panel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel3.Controls.Add(Me.RenamePolicyText)
        Me.Panel3.Controls.Add(Me.RenamePolicyInsWord)
        Me.Panel3.Location = New System.Drawing.Point(145, 20)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(117, 14)
        Me.Panel3.TabIndex = 3
        '
        'RenamePolicyText
        '
        Me.RenamePolicyText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RenamePolicyText.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RenamePolicyText.Location = New System.Drawing.Point(0, 0)
        Me.RenamePolicyText.Margin = New System.Windows.Forms.Padding(0)
        Me.RenamePolicyText.Name = "RenamePolicyText"
        Me.RenamePolicyText.Size = New System.Drawing.Size(84, 19)
        Me.RenamePolicyText.TabIndex = 0
        '
        'RenamePolicyInsWord
        '
        Me.RenamePolicyInsWord.AutoSize = True
        Me.RenamePolicyInsWord.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.RenamePolicyInsWord.Dock = System.Windows.Forms.DockStyle.Right
        Me.RenamePolicyInsWord.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RenamePolicyInsWord.Location = New System.Drawing.Point(84, 0)
        Me.RenamePolicyInsWord.Margin = New System.Windows.Forms.Padding(0)
        Me.RenamePolicyInsWord.Name = "RenamePolicyInsWord"
        Me.RenamePolicyInsWord.Size = New System.Drawing.Size(33, 14)
        Me.RenamePolicyInsWord.TabIndex = 2
        Me.RenamePolicyInsWord.Text = "Ins"
        Me.RenamePolicyInsWord.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(0, 20)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(6, 1, 0, 1)
        Me.Label4.Size = New System.Drawing.Size(142, 14)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "出力ミラー書庫の命名規則"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.AutoSize = True
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.Controls.Add(Me.CompressSetting)
        Me.Panel2.Controls.Add(Me.CompressSettingClr)
        Me.Panel2.Controls.Add(Me.CompressSettingButton)
        Me.Panel2.Location = New System.Drawing.Point(145, 3)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(117, 17)
        Me.Panel2.TabIndex = 1
        '
        'CompressSetting
        '
        Me.CompressSetting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CompressSetting.Location = New System.Drawing.Point(0, 0)
        Me.CompressSetting.Margin = New System.Windows.Forms.Padding(0)
        Me.CompressSetting.Name = "CompressSetting"
        Me.CompressSetting.ReadOnly = True
        Me.CompressSetting.Size = New System.Drawing.Size(51, 19)
        Me.CompressSetting.TabIndex = 0
        Me.CompressSetting.TabStop = False
        '
        'CompressSettingClr
        '
        Me.CompressSettingClr.AutoSize = True
        Me.CompressSettingClr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CompressSettingClr.Dock = System.Windows.Forms.DockStyle.Right
        Me.CompressSettingClr.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CompressSettingClr.Location = New System.Drawing.Point(51, 0)
        Me.CompressSettingClr.Margin = New System.Windows.Forms.Padding(0)
        Me.CompressSettingClr.Name = "CompressSettingClr"
        Me.CompressSettingClr.Size = New System.Drawing.Size(33, 17)
        Me.CompressSettingClr.TabIndex = 1
        Me.CompressSettingClr.Text = "Clr"
        Me.CompressSettingClr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CompressSettingClr.UseVisualStyleBackColor = True
        '
        'CompressSettingButton
        '
        Me.CompressSettingButton.AutoSize = True
        Me.CompressSettingButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CompressSettingButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.CompressSettingButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CompressSettingButton.Location = New System.Drawing.Point(84, 0)
        Me.CompressSettingButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CompressSettingButton.Name = "CompressSettingButton"
        Me.CompressSettingButton.Size = New System.Drawing.Size(33, 17)
        Me.CompressSettingButton.TabIndex = 2
        Me.CompressSettingButton.Text = "..."
        Me.CompressSettingButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CompressSettingButton.UseVisualStyleBackColor = True
        '
        'IsCompress
        '
        Me.IsCompress.AutoSize = True
        Me.IsCompress.Location = New System.Drawing.Point(0, 3)
        Me.IsCompress.Margin = New System.Windows.Forms.Padding(0)
        Me.IsCompress.Name = "IsCompress"
        Me.IsCompress.Padding = New System.Windows.Forms.Padding(6, 0, 3, 1)
        Me.IsCompress.Size = New System.Drawing.Size(109, 17)
        Me.IsCompress.TabIndex = 0
        Me.IsCompress.Text = "書庫を圧縮する"
        Me.IsCompress.UseVisualStyleBackColor = True
        '
        'IsFilteredDelete
        '
        Me.IsFilteredDelete.AutoSize = True
        Me.IsFilteredDelete.Location = New System.Drawing.Point(145, 34)
        Me.IsFilteredDelete.Margin = New System.Windows.Forms.Padding(0)
        Me.IsFilteredDelete.Name = "IsFilteredDelete"
        Me.IsFilteredDelete.Size = New System.Drawing.Size(117, 16)
        Me.IsFilteredDelete.TabIndex = 4
        Me.IsFilteredDelete.Text = "フィルタ時削除候補"
        Me.IsFilteredDelete.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.Controls.Add(Me.UserCmdInsertContextButton, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.IsExtract, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(1, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(245, 46)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'UserCmdInsertContextButton
        '
        Me.UserCmdInsertContextButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserCmdInsertContextButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UserCmdInsertContextButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UserCmdInsertContextButton.Location = New System.Drawing.Point(212, 23)
        Me.UserCmdInsertContextButton.Margin = New System.Windows.Forms.Padding(0)
        Me.UserCmdInsertContextButton.Name = "UserCmdInsertContextButton"
        Me.UserCmdInsertContextButton.Size = New System.Drawing.Size(33, 20)
        Me.UserCmdInsertContextButton.TabIndex = 2
        Me.UserCmdInsertContextButton.Text = "Ins"
        Me.UserCmdInsertContextButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UserCmdInsertContextButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ユーザープロセスコマンド"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TableLayoutPanel3.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(245, 4)
        Me.Panel1.TabIndex = 0
        '
        'IsExtract
        '
        Me.IsExtract.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.IsExtract, 2)
        Me.IsExtract.Location = New System.Drawing.Point(3, 4)
        Me.IsExtract.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.IsExtract.Name = "IsExtract"
        Me.IsExtract.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.IsExtract.Size = New System.Drawing.Size(103, 19)
        Me.IsExtract.TabIndex = 0
        Me.IsExtract.Text = "書庫を展開する"
        Me.IsExtract.UseVisualStyleBackColor = True
        '
        'PresetArchiveTaskPanelControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Split)
        Me.Name = "PresetArchiveTaskPanelControl"
        Me.Size = New System.Drawing.Size(247, 372)
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel1.PerformLayout()
        Me.Split.Panel2.ResumeLayout(False)
        Me.Split.Panel2.PerformLayout()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Split As System.Windows.Forms.SplitContainer
    Private WithEvents CompressSetting As System.Windows.Forms.TextBox
    Private WithEvents RenamePolicyText As System.Windows.Forms.TextBox
    Private WithEvents ScanCmd As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents UserCmd As System.Windows.Forms.TextBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents UserCmdInsertContextButton As System.Windows.Forms.Button
    Private WithEvents IsExtract As System.Windows.Forms.CheckBox
    Private WithEvents ScanCmdInsertContextButton As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents IsExtZip As System.Windows.Forms.CheckBox
    Private WithEvents IsExtRar As System.Windows.Forms.CheckBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents RenamePolicyInsWord As System.Windows.Forms.Button
    Private WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents CompressSettingClr As System.Windows.Forms.Button
    Private WithEvents CompressSettingButton As System.Windows.Forms.Button
    Private WithEvents IsCompress As System.Windows.Forms.CheckBox
    Private WithEvents IsFilteredDelete As System.Windows.Forms.CheckBox

End Class
