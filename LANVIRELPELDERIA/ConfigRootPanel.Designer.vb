<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigRootPanel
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
        Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.OpenSoundCmd = New System.Windows.Forms.TextBox()
        Me.OpenSoundCmdInsertContextButton = New System.Windows.Forms.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.OpenImageCmd = New System.Windows.Forms.TextBox()
        Me.OpenImageCmdInsertContextButton = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.WorkFolder = New System.Windows.Forms.TextBox()
        Me.WorkFolderOpenButton = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RarExePath = New System.Windows.Forms.TextBox()
        Me.RarExePathOpenButton = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.DefaultConfigSetting = New System.Windows.Forms.TextBox()
        Me.DefaultCompressSettingButton = New System.Windows.Forms.Button()
        Me.TableLayoutPanel.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel
        '
        Me.TableLayoutPanel.AutoSize = True
        Me.TableLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel.ColumnCount = 2
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel.Controls.Add(Me.Panel10, 1, 4)
        Me.TableLayoutPanel.Controls.Add(Me.Panel8, 1, 3)
        Me.TableLayoutPanel.Controls.Add(Me.Panel5, 1, 1)
        Me.TableLayoutPanel.Controls.Add(Me.Label10, 0, 4)
        Me.TableLayoutPanel.Controls.Add(Me.Label8, 0, 3)
        Me.TableLayoutPanel.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel.Controls.Add(Me.Label6, 0, 2)
        Me.TableLayoutPanel.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel.Controls.Add(Me.Panel7, 1, 2)
        Me.TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel.Name = "TableLayoutPanel"
        Me.TableLayoutPanel.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TableLayoutPanel.RowCount = 5
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel.Size = New System.Drawing.Size(189, 95)
        Me.TableLayoutPanel.TabIndex = 0
        '
        'Panel10
        '
        Me.Panel10.AutoSize = True
        Me.Panel10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel10.Controls.Add(Me.OpenSoundCmd)
        Me.Panel10.Controls.Add(Me.OpenSoundCmdInsertContextButton)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(144, 76)
        Me.Panel10.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel10.MinimumSize = New System.Drawing.Size(33, 19)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(42, 19)
        Me.Panel10.TabIndex = 9
        '
        'OpenSoundCmd
        '
        Me.OpenSoundCmd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenSoundCmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OpenSoundCmd.Location = New System.Drawing.Point(0, 0)
        Me.OpenSoundCmd.Margin = New System.Windows.Forms.Padding(0)
        Me.OpenSoundCmd.Name = "OpenSoundCmd"
        Me.OpenSoundCmd.Size = New System.Drawing.Size(9, 19)
        Me.OpenSoundCmd.TabIndex = 0
        '
        'OpenSoundCmdInsertContextButton
        '
        Me.OpenSoundCmdInsertContextButton.AutoSize = True
        Me.OpenSoundCmdInsertContextButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.OpenSoundCmdInsertContextButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.OpenSoundCmdInsertContextButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OpenSoundCmdInsertContextButton.Location = New System.Drawing.Point(9, 0)
        Me.OpenSoundCmdInsertContextButton.Margin = New System.Windows.Forms.Padding(0)
        Me.OpenSoundCmdInsertContextButton.Name = "OpenSoundCmdInsertContextButton"
        Me.OpenSoundCmdInsertContextButton.Size = New System.Drawing.Size(33, 19)
        Me.OpenSoundCmdInsertContextButton.TabIndex = 1
        Me.OpenSoundCmdInsertContextButton.Text = "Ins"
        Me.OpenSoundCmdInsertContextButton.UseVisualStyleBackColor = False
        '
        'Panel8
        '
        Me.Panel8.AutoSize = True
        Me.Panel8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel8.Controls.Add(Me.OpenImageCmd)
        Me.Panel8.Controls.Add(Me.OpenImageCmdInsertContextButton)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(144, 57)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel8.MinimumSize = New System.Drawing.Size(33, 19)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(42, 19)
        Me.Panel8.TabIndex = 8
        '
        'OpenImageCmd
        '
        Me.OpenImageCmd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenImageCmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OpenImageCmd.Location = New System.Drawing.Point(0, 0)
        Me.OpenImageCmd.Margin = New System.Windows.Forms.Padding(0)
        Me.OpenImageCmd.Name = "OpenImageCmd"
        Me.OpenImageCmd.Size = New System.Drawing.Size(9, 19)
        Me.OpenImageCmd.TabIndex = 0
        '
        'OpenImageCmdInsertContextButton
        '
        Me.OpenImageCmdInsertContextButton.AutoSize = True
        Me.OpenImageCmdInsertContextButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.OpenImageCmdInsertContextButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.OpenImageCmdInsertContextButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OpenImageCmdInsertContextButton.Location = New System.Drawing.Point(9, 0)
        Me.OpenImageCmdInsertContextButton.Margin = New System.Windows.Forms.Padding(0)
        Me.OpenImageCmdInsertContextButton.Name = "OpenImageCmdInsertContextButton"
        Me.OpenImageCmdInsertContextButton.Size = New System.Drawing.Size(33, 19)
        Me.OpenImageCmdInsertContextButton.TabIndex = 1
        Me.OpenImageCmdInsertContextButton.Text = "Ins"
        Me.OpenImageCmdInsertContextButton.UseVisualStyleBackColor = False
        '
        'Panel5
        '
        Me.Panel5.AutoSize = True
        Me.Panel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel5.Controls.Add(Me.WorkFolder)
        Me.Panel5.Controls.Add(Me.WorkFolderOpenButton)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(144, 19)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel5.MinimumSize = New System.Drawing.Size(33, 19)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(42, 19)
        Me.Panel5.TabIndex = 6
        '
        'WorkFolder
        '
        Me.WorkFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WorkFolder.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.WorkFolder.Location = New System.Drawing.Point(0, 0)
        Me.WorkFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.WorkFolder.Name = "WorkFolder"
        Me.WorkFolder.Size = New System.Drawing.Size(9, 19)
        Me.WorkFolder.TabIndex = 0
        '
        'WorkFolderOpenButton
        '
        Me.WorkFolderOpenButton.AutoSize = True
        Me.WorkFolderOpenButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.WorkFolderOpenButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.WorkFolderOpenButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.WorkFolderOpenButton.Location = New System.Drawing.Point(9, 0)
        Me.WorkFolderOpenButton.Margin = New System.Windows.Forms.Padding(0)
        Me.WorkFolderOpenButton.Name = "WorkFolderOpenButton"
        Me.WorkFolderOpenButton.Size = New System.Drawing.Size(33, 19)
        Me.WorkFolderOpenButton.TabIndex = 1
        Me.WorkFolderOpenButton.Text = "..."
        Me.WorkFolderOpenButton.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(6, 76)
        Me.Label10.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(132, 19)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "音楽書庫として開くコマンド"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(6, 57)
        Me.Label8.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(132, 19)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "画像書庫として開くコマンド"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(6, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Rar.exe"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.AutoSize = True
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.Controls.Add(Me.RarExePath)
        Me.Panel2.Controls.Add(Me.RarExePathOpenButton)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(144, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.MinimumSize = New System.Drawing.Size(33, 19)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(42, 19)
        Me.Panel2.TabIndex = 5
        '
        'RarExePath
        '
        Me.RarExePath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RarExePath.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RarExePath.Location = New System.Drawing.Point(0, 0)
        Me.RarExePath.Margin = New System.Windows.Forms.Padding(0)
        Me.RarExePath.Name = "RarExePath"
        Me.RarExePath.Size = New System.Drawing.Size(9, 19)
        Me.RarExePath.TabIndex = 0
        '
        'RarExePathOpenButton
        '
        Me.RarExePathOpenButton.AutoSize = True
        Me.RarExePathOpenButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.RarExePathOpenButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.RarExePathOpenButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RarExePathOpenButton.Location = New System.Drawing.Point(9, 0)
        Me.RarExePathOpenButton.Margin = New System.Windows.Forms.Padding(0)
        Me.RarExePathOpenButton.Name = "RarExePathOpenButton"
        Me.RarExePathOpenButton.Size = New System.Drawing.Size(33, 19)
        Me.RarExePathOpenButton.TabIndex = 1
        Me.RarExePathOpenButton.Text = "..."
        Me.RarExePathOpenButton.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(6, 38)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(132, 19)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "デフォルト圧縮設定"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "作業フォルダ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel7
        '
        Me.Panel7.AutoSize = True
        Me.Panel7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel7.Controls.Add(Me.DefaultConfigSetting)
        Me.Panel7.Controls.Add(Me.DefaultCompressSettingButton)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(144, 38)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel7.MinimumSize = New System.Drawing.Size(33, 19)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(42, 19)
        Me.Panel7.TabIndex = 7
        '
        'DefaultConfigSetting
        '
        Me.DefaultConfigSetting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DefaultConfigSetting.Location = New System.Drawing.Point(0, 0)
        Me.DefaultConfigSetting.Margin = New System.Windows.Forms.Padding(0)
        Me.DefaultConfigSetting.Name = "DefaultConfigSetting"
        Me.DefaultConfigSetting.ReadOnly = True
        Me.DefaultConfigSetting.Size = New System.Drawing.Size(9, 19)
        Me.DefaultConfigSetting.TabIndex = 0
        Me.DefaultConfigSetting.TabStop = False
        '
        'DefaultCompressSettingButton
        '
        Me.DefaultCompressSettingButton.AutoSize = True
        Me.DefaultCompressSettingButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DefaultCompressSettingButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.DefaultCompressSettingButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DefaultCompressSettingButton.Location = New System.Drawing.Point(9, 0)
        Me.DefaultCompressSettingButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DefaultCompressSettingButton.Name = "DefaultCompressSettingButton"
        Me.DefaultCompressSettingButton.Size = New System.Drawing.Size(33, 19)
        Me.DefaultCompressSettingButton.TabIndex = 1
        Me.DefaultCompressSettingButton.Text = "..."
        Me.DefaultCompressSettingButton.UseVisualStyleBackColor = False
        '
        'ConfigRootPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel)
        Me.Name = "ConfigRootPanel"
        Me.Size = New System.Drawing.Size(189, 111)
        Me.TableLayoutPanel.ResumeLayout(False)
        Me.TableLayoutPanel.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Panel10 As System.Windows.Forms.Panel
    Private WithEvents OpenSoundCmd As System.Windows.Forms.TextBox
    Private WithEvents OpenSoundCmdInsertContextButton As System.Windows.Forms.Button
    Private WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents OpenImageCmd As System.Windows.Forms.TextBox
    Private WithEvents OpenImageCmdInsertContextButton As System.Windows.Forms.Button
    Private WithEvents Panel5 As System.Windows.Forms.Panel
    Private WithEvents WorkFolder As System.Windows.Forms.TextBox
    Private WithEvents WorkFolderOpenButton As System.Windows.Forms.Button
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents RarExePath As System.Windows.Forms.TextBox
    Private WithEvents RarExePathOpenButton As System.Windows.Forms.Button
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Panel7 As System.Windows.Forms.Panel
    Private WithEvents DefaultConfigSetting As System.Windows.Forms.TextBox
    Private WithEvents DefaultCompressSettingButton As System.Windows.Forms.Button

End Class
