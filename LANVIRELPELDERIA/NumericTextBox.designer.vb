<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumericTextBox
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
        Me.InnerTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'InnerTextBox
        '
        Me.InnerTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.InnerTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InnerTextBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.InnerTextBox.Location = New System.Drawing.Point(6, 1)
        Me.InnerTextBox.Margin = New System.Windows.Forms.Padding(0)
        Me.InnerTextBox.MinimumSize = New System.Drawing.Size(4, 14)
        Me.InnerTextBox.Name = "InnerTextBox"
        Me.InnerTextBox.Size = New System.Drawing.Size(4, 14)
        Me.InnerTextBox.TabIndex = 0
        '
        'NumericTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.InnerTextBox)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(6, 18)
        Me.Name = "NumericTextBox"
        Me.Padding = New System.Windows.Forms.Padding(6, 1, 0, 0)
        Me.Size = New System.Drawing.Size(6, 14)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents InnerTextBox As System.Windows.Forms.TextBox
End Class
