<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigImagingPanel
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
        Me.IsPermitWideOnNarrow = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TableLayoutPanelSampleImageDisplaySettings = New System.Windows.Forms.TableLayoutPanel()
        Me.IsDisplayProgress = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SamplingCount = New LANVIREL.PELDERIA.NumericTextBox()
        Me.PermitPercent = New LANVIREL.PELDERIA.NumericTextBox()
        Me.TableLayoutPanelSampleImageDisplaySettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'IsPermitWideOnNarrow
        '
        Me.IsPermitWideOnNarrow.AutoSize = True
        Me.TableLayoutPanelSampleImageDisplaySettings.SetColumnSpan(Me.IsPermitWideOnNarrow, 2)
        Me.IsPermitWideOnNarrow.Dock = System.Windows.Forms.DockStyle.Left
        Me.IsPermitWideOnNarrow.Location = New System.Drawing.Point(3, 37)
        Me.IsPermitWideOnNarrow.Margin = New System.Windows.Forms.Padding(3, 1, 0, 1)
        Me.IsPermitWideOnNarrow.Name = "IsPermitWideOnNarrow"
        Me.IsPermitWideOnNarrow.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.IsPermitWideOnNarrow.Size = New System.Drawing.Size(276, 18)
        Me.IsPermitWideOnNarrow.TabIndex = 4
        Me.IsPermitWideOnNarrow.Text = "平均サイズが横長でないとき横２倍も表紙として検出"
        Me.IsPermitWideOnNarrow.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label9.Location = New System.Drawing.Point(0, 18)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label9.Size = New System.Drawing.Size(159, 18)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "表紙認識の縦横比許容誤差"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanelSampleImageDisplaySettings
        '
        Me.TableLayoutPanelSampleImageDisplaySettings.AutoSize = True
        Me.TableLayoutPanelSampleImageDisplaySettings.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelSampleImageDisplaySettings.ColumnCount = 2
        Me.TableLayoutPanelSampleImageDisplaySettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelSampleImageDisplaySettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelSampleImageDisplaySettings.Controls.Add(Me.IsPermitWideOnNarrow, 0, 2)
        Me.TableLayoutPanelSampleImageDisplaySettings.Controls.Add(Me.Label9, 0, 1)
        Me.TableLayoutPanelSampleImageDisplaySettings.Controls.Add(Me.IsDisplayProgress, 0, 3)
        Me.TableLayoutPanelSampleImageDisplaySettings.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanelSampleImageDisplaySettings.Controls.Add(Me.SamplingCount, 1, 0)
        Me.TableLayoutPanelSampleImageDisplaySettings.Controls.Add(Me.PermitPercent, 1, 1)
        Me.TableLayoutPanelSampleImageDisplaySettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanelSampleImageDisplaySettings.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelSampleImageDisplaySettings.Name = "TableLayoutPanelSampleImageDisplaySettings"
        Me.TableLayoutPanelSampleImageDisplaySettings.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TableLayoutPanelSampleImageDisplaySettings.RowCount = 4
        Me.TableLayoutPanelSampleImageDisplaySettings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelSampleImageDisplaySettings.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelSampleImageDisplaySettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelSampleImageDisplaySettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelSampleImageDisplaySettings.Size = New System.Drawing.Size(255, 76)
        Me.TableLayoutPanelSampleImageDisplaySettings.TabIndex = 0
        '
        'IsDisplayProgress
        '
        Me.IsDisplayProgress.AutoSize = True
        Me.TableLayoutPanelSampleImageDisplaySettings.SetColumnSpan(Me.IsDisplayProgress, 2)
        Me.IsDisplayProgress.Dock = System.Windows.Forms.DockStyle.Left
        Me.IsDisplayProgress.Location = New System.Drawing.Point(3, 57)
        Me.IsDisplayProgress.Margin = New System.Windows.Forms.Padding(3, 1, 0, 1)
        Me.IsDisplayProgress.Name = "IsDisplayProgress"
        Me.IsDisplayProgress.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.IsDisplayProgress.Size = New System.Drawing.Size(239, 18)
        Me.IsDisplayProgress.TabIndex = 5
        Me.IsDisplayProgress.Text = "平均サイズ推定中にサンプル画像を表示する"
        Me.IsDisplayProgress.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label5.Size = New System.Drawing.Size(214, 18)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "平均サイズ推定用のサンプル画像抽出数"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SamplingCount
        '
        Me.SamplingCount.AutoSize = True
        Me.SamplingCount.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SamplingCount.BackColor = System.Drawing.SystemColors.Window
        Me.SamplingCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SamplingCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SamplingCount.Increment = CType(1, Long)
        Me.SamplingCount.Location = New System.Drawing.Point(214, 0)
        Me.SamplingCount.Margin = New System.Windows.Forms.Padding(0)
        Me.SamplingCount.Maximum = Nothing
        Me.SamplingCount.Minimum = CType(0, Long)
        Me.SamplingCount.MinimumSize = New System.Drawing.Size(6, 18)
        Me.SamplingCount.Name = "SamplingCount"
        Me.SamplingCount.Padding = New System.Windows.Forms.Padding(6, 1, 0, 0)
        Me.SamplingCount.Size = New System.Drawing.Size(65, 18)
        Me.SamplingCount.TabIndex = 1
        Me.SamplingCount.Unit = Nothing
        Me.SamplingCount.Value = CType(4, Long)
        '
        'PermitPercent
        '
        Me.PermitPercent.AutoSize = True
        Me.PermitPercent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PermitPercent.BackColor = System.Drawing.SystemColors.Window
        Me.PermitPercent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PermitPercent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PermitPercent.Increment = CType(1, Long)
        Me.PermitPercent.Location = New System.Drawing.Point(214, 18)
        Me.PermitPercent.Margin = New System.Windows.Forms.Padding(0)
        Me.PermitPercent.Maximum = CType(20, Long)
        Me.PermitPercent.Minimum = CType(3, Long)
        Me.PermitPercent.MinimumSize = New System.Drawing.Size(6, 18)
        Me.PermitPercent.Name = "PermitPercent"
        Me.PermitPercent.Padding = New System.Windows.Forms.Padding(6, 1, 0, 0)
        Me.PermitPercent.Size = New System.Drawing.Size(65, 18)
        Me.PermitPercent.TabIndex = 3
        Me.PermitPercent.Unit = "%"
        Me.PermitPercent.Value = CType(10, Long)
        '
        'ConfigImagingPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanelSampleImageDisplaySettings)
        Me.Name = "ConfigImagingPanel"
        Me.Size = New System.Drawing.Size(255, 150)
        Me.TableLayoutPanelSampleImageDisplaySettings.ResumeLayout(False)
        Me.TableLayoutPanelSampleImageDisplaySettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents IsPermitWideOnNarrow As System.Windows.Forms.CheckBox
    Private WithEvents TableLayoutPanelSampleImageDisplaySettings As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents IsDisplayProgress As System.Windows.Forms.CheckBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents SamplingCount As NumericTextBox
    Private WithEvents PermitPercent As NumericTextBox

End Class
