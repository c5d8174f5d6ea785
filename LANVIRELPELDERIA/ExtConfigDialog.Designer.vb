<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtConfigDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Zip_cmbLv = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Zip_txtStoreExt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Zip_txtIgnoreExt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Rar_numRR = New System.Windows.Forms.NumericUpDown()
        Me.Rar_numThread = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Rar_txtStoreExt = New System.Windows.Forms.TextBox()
        Me.Rar_cmbLv = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Rar_txtIgnoreExt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.rdTypeRar = New System.Windows.Forms.RadioButton()
        Me.rdTypeZip = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.Rar_numRR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Rar_numThread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 3)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(435, 129)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Controls.Add(Me.Panel8)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.TabPage1.Size = New System.Drawing.Size(427, 103)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Zip"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.Zip_cmbLv, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Zip_txtStoreExt, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Zip_txtIgnoreExt, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(424, 58)
        Me.TableLayoutPanel1.TabIndex = 13
        '
        'Zip_cmbLv
        '
        Me.Zip_cmbLv.Dock = System.Windows.Forms.DockStyle.Right
        Me.Zip_cmbLv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Zip_cmbLv.DropDownWidth = 121
        Me.Zip_cmbLv.FormattingEnabled = True
        Me.Zip_cmbLv.Location = New System.Drawing.Point(301, 0)
        Me.Zip_cmbLv.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Zip_cmbLv.Name = "Zip_cmbLv"
        Me.Zip_cmbLv.Size = New System.Drawing.Size(120, 20)
        Me.Zip_cmbLv.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label11.Location = New System.Drawing.Point(3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label11.Size = New System.Drawing.Size(61, 20)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "圧縮レベル"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Zip_txtStoreExt
        '
        Me.Zip_txtStoreExt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Zip_txtStoreExt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Zip_txtStoreExt.Location = New System.Drawing.Point(161, 39)
        Me.Zip_txtStoreExt.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Zip_txtStoreExt.Name = "Zip_txtStoreExt"
        Me.Zip_txtStoreExt.Size = New System.Drawing.Size(260, 19)
        Me.Zip_txtStoreExt.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(3, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label2.Size = New System.Drawing.Size(152, 19)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "書庫に格納しないファイル形式"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Zip_txtIgnoreExt
        '
        Me.Zip_txtIgnoreExt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Zip_txtIgnoreExt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Zip_txtIgnoreExt.Location = New System.Drawing.Point(161, 20)
        Me.Zip_txtIgnoreExt.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Zip_txtIgnoreExt.Name = "Zip_txtIgnoreExt"
        Me.Zip_txtIgnoreExt.Size = New System.Drawing.Size(260, 19)
        Me.Zip_txtIgnoreExt.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.Zip_txtIgnoreExt, "複数の指定はセミコロン(;)で区切ります。")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label6.Location = New System.Drawing.Point(3, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label6.Size = New System.Drawing.Size(155, 19)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "無圧縮で格納するファイル形式"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel8
        '
        Me.Panel8.AutoSize = True
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(3, 3)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Panel8.Size = New System.Drawing.Size(424, 0)
        Me.Panel8.TabIndex = 12
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPage2.Controls.Add(Me.Panel6)
        Me.TabPage2.Controls.Add(Me.Panel5)
        Me.TabPage2.Controls.Add(Me.Panel4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.TabPage2.Size = New System.Drawing.Size(427, 104)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Rar"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel2.Controls.Add(Me.Rar_numRR, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Rar_numThread, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label9, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label8, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Rar_txtStoreExt, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Rar_cmbLv, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Rar_txtIgnoreExt, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 0, 4)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(424, 96)
        Me.TableLayoutPanel2.TabIndex = 9
        '
        'Rar_numRR
        '
        Me.Rar_numRR.Dock = System.Windows.Forms.DockStyle.Right
        Me.Rar_numRR.Location = New System.Drawing.Point(301, 39)
        Me.Rar_numRR.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Rar_numRR.Name = "Rar_numRR"
        Me.Rar_numRR.Size = New System.Drawing.Size(120, 19)
        Me.Rar_numRR.TabIndex = 8
        '
        'Rar_numThread
        '
        Me.Rar_numThread.Dock = System.Windows.Forms.DockStyle.Right
        Me.Rar_numThread.Location = New System.Drawing.Point(301, 20)
        Me.Rar_numThread.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Rar_numThread.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.Rar_numThread.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Rar_numThread.Name = "Rar_numThread"
        Me.Rar_numThread.Size = New System.Drawing.Size(120, 19)
        Me.Rar_numThread.TabIndex = 7
        Me.Rar_numThread.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label3.Size = New System.Drawing.Size(61, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "圧縮レベル"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label9.Location = New System.Drawing.Point(3, 39)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label9.Size = New System.Drawing.Size(185, 19)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "リカバリーレコード(推奨範囲：0～10%)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label8.Location = New System.Drawing.Point(3, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label8.Size = New System.Drawing.Size(78, 19)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "使用スレッド数"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Rar_txtStoreExt
        '
        Me.Rar_txtStoreExt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rar_txtStoreExt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Rar_txtStoreExt.Location = New System.Drawing.Point(191, 77)
        Me.Rar_txtStoreExt.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Rar_txtStoreExt.Name = "Rar_txtStoreExt"
        Me.Rar_txtStoreExt.Size = New System.Drawing.Size(230, 19)
        Me.Rar_txtStoreExt.TabIndex = 10
        '
        'Rar_cmbLv
        '
        Me.Rar_cmbLv.Dock = System.Windows.Forms.DockStyle.Right
        Me.Rar_cmbLv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Rar_cmbLv.DropDownWidth = 121
        Me.Rar_cmbLv.FormattingEnabled = True
        Me.Rar_cmbLv.Location = New System.Drawing.Point(301, 0)
        Me.Rar_cmbLv.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Rar_cmbLv.Name = "Rar_cmbLv"
        Me.Rar_cmbLv.Size = New System.Drawing.Size(120, 20)
        Me.Rar_cmbLv.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label4.Location = New System.Drawing.Point(3, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label4.Size = New System.Drawing.Size(152, 19)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "書庫に格納しないファイル形式"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Rar_txtIgnoreExt
        '
        Me.Rar_txtIgnoreExt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rar_txtIgnoreExt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Rar_txtIgnoreExt.Location = New System.Drawing.Point(191, 58)
        Me.Rar_txtIgnoreExt.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Rar_txtIgnoreExt.Name = "Rar_txtIgnoreExt"
        Me.Rar_txtIgnoreExt.Size = New System.Drawing.Size(230, 19)
        Me.Rar_txtIgnoreExt.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Location = New System.Drawing.Point(3, 77)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Label5.Size = New System.Drawing.Size(155, 19)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "無圧縮で格納するファイル形式"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel6
        '
        Me.Panel6.AutoSize = True
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(3, 3)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Panel6.Size = New System.Drawing.Size(424, 0)
        Me.Panel6.TabIndex = 11
        '
        'Panel5
        '
        Me.Panel5.AutoSize = True
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Panel5.Size = New System.Drawing.Size(424, 0)
        Me.Panel5.TabIndex = 10
        '
        'Panel4
        '
        Me.Panel4.AutoSize = True
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 3)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Panel4.Size = New System.Drawing.Size(424, 0)
        Me.Panel4.TabIndex = 6
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 13
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 14
        Me.Cancel_Button.Text = "キャンセル"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(289, 5)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel3.TabIndex = 12
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel4.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.rdTypeRar, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.rdTypeZip, 1, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 8)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(151, 22)
        Me.TableLayoutPanel4.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 22)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "圧縮形式"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rdTypeRar
        '
        Me.rdTypeRar.AutoSize = True
        Me.rdTypeRar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdTypeRar.Location = New System.Drawing.Point(107, 3)
        Me.rdTypeRar.Name = "rdTypeRar"
        Me.rdTypeRar.Size = New System.Drawing.Size(41, 16)
        Me.rdTypeRar.TabIndex = 11
        Me.rdTypeRar.TabStop = True
        Me.rdTypeRar.Text = "Rar"
        Me.rdTypeRar.UseVisualStyleBackColor = True
        '
        'rdTypeZip
        '
        Me.rdTypeZip.AutoSize = True
        Me.rdTypeZip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdTypeZip.Location = New System.Drawing.Point(62, 3)
        Me.rdTypeZip.Name = "rdTypeZip"
        Me.rdTypeZip.Size = New System.Drawing.Size(39, 16)
        Me.rdTypeZip.TabIndex = 11
        Me.rdTypeZip.TabStop = True
        Me.rdTypeZip.Text = "Zip"
        Me.rdTypeZip.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.AutoSize = True
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel3, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 129)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(435, 33)
        Me.TableLayoutPanel5.TabIndex = 13
        '
        'ExtConfigDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 162)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgExtConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CompressSettings"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.Rar_numRR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Rar_numThread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents TabControl1 As System.Windows.Forms.TabControl
    Private WithEvents TabPage1 As System.Windows.Forms.TabPage
    Private WithEvents TabPage2 As System.Windows.Forms.TabPage
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Rar_cmbLv As System.Windows.Forms.ComboBox
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Zip_txtStoreExt As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Zip_txtIgnoreExt As System.Windows.Forms.TextBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents Zip_cmbLv As System.Windows.Forms.ComboBox
    Private WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Rar_txtStoreExt As System.Windows.Forms.TextBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Rar_txtIgnoreExt As System.Windows.Forms.TextBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents Panel6 As System.Windows.Forms.Panel
    Private WithEvents Rar_numRR As System.Windows.Forms.NumericUpDown
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents Panel5 As System.Windows.Forms.Panel
    Private WithEvents Rar_numThread As System.Windows.Forms.NumericUpDown
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Panel4 As System.Windows.Forms.Panel
    Private WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents OK_Button As System.Windows.Forms.Button
    Private WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rdTypeZip As System.Windows.Forms.RadioButton
    Friend WithEvents rdTypeRar As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
