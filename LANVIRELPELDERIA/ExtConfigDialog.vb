''' <summary>
''' A settings dialog for ZIP and RAR compression options that edits a shared options collection in
''' place. The Shown handler creates the collection if the caller gave none, fills the level lists
''' and copies the current values into the controls. Each control's change or LostFocus handler then
''' writes its value straight back into the matching Zip or Rar sub-setting. The OK and Cancel
''' buttons only set DialogResult and close the form.
''' </summary>
Public Class ExtConfigDialog
    ''' <summary>
    ''' The caller may set this before showing the dialog. Edits land here as soon as a control
    ''' changes, so Cancel leaves them in place.
    ''' </summary>
    Public CompressSetting As AppBase.ArchiveOptionConfigCollection

    Private Sub dlgExtConfig_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If CompressSetting Is Nothing Then CompressSetting = New AppBase.ArchiveOptionConfigCollection

        ' The Tag holds the archive type, so one shared CheckedChanged handler can copy it to
        ' SelectedType without a branch per button.
        Me.rdTypeZip.Tag = AppBase.ENUM_ARCHIVETYPE.ZIP
        Me.rdTypeRar.Tag = AppBase.ENUM_ARCHIVETYPE.RAR

        ' Checking a button here raises CheckedChanged, which writes the type back. Any value
        ' other than RAR ends up stored as ZIP.
        Select Case CompressSetting.SelectedType
            Case AppBase.ENUM_ARCHIVETYPE.RAR
                Me.rdTypeRar.Checked = True
            Case Else
                Me.rdTypeZip.Checked = True
        End Select

        Dim sLv As String
        Dim eZipLv As AppBase.Archive.ZipCompressionLv
        Dim nItemIndex As Integer
        For Each eZipLv In [Enum].GetValues(GetType(AppBase.Archive.ZipCompressionLv))
            sLv = AppBase.Archive.ZipOptionConfig.CompressionLevelText(eZipLv)
            ' Skips a level whose text is already listed, for example when the dialog is shown
            ' again. In that case the skipped item's SelectedIndex is not set again on this pass.
            If Me.Zip_cmbLv.Items.Contains(sLv) Then Continue For

            nItemIndex = Me.Zip_cmbLv.Items.Add(sLv)
            ' Setting SelectedIndex raises SelectedIndexChanged, which maps the text back through
            ' GetCompressionLevel and stores it in nLv.
            If eZipLv = CompressSetting.Zip.nLv Then Me.Zip_cmbLv.SelectedIndex = nItemIndex
        Next
        Me.Zip_txtIgnoreExt.Text = CompressSetting.Zip.IgnoreExt
        Me.Zip_txtStoreExt.Text = CompressSetting.Zip.StoreExt

        Dim eRarLv As AppBase.Archive.RarCompressionLv
        For Each eRarLv In [Enum].GetValues(GetType(AppBase.Archive.RarCompressionLv))
            sLv = AppBase.Archive.RarOptionConfig.CompressionLevelText(eRarLv)
            If Me.Rar_cmbLv.Items.Contains(sLv) Then Continue For

            nItemIndex = Me.Rar_cmbLv.Items.Add(sLv)
            If eRarLv = CompressSetting.Rar.nLv Then Me.Rar_cmbLv.SelectedIndex = nItemIndex
        Next
        ' Assigning Value raises ValueChanged, which stores the number back. A stored value
        ' outside the control's Minimum and Maximum makes this assignment throw.
        Me.Rar_numThread.Value = CompressSetting.Rar.nThread
        Me.Rar_numRR.Value = CompressSetting.Rar.nRecoveryRecord
        Me.Rar_txtIgnoreExt.Text = CompressSetting.Rar.IgnoreExt
        Me.Rar_txtStoreExt.Text = CompressSetting.Rar.StoreExt
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub rdType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdTypeZip.CheckedChanged, rdTypeRar.CheckedChanged
        ' Both buttons raise this event on every switch, once unchecking and once checking. Only
        ' the checked one holding an archive-type Tag updates the setting.
        If sender.checked = True AndAlso TypeOf sender.Tag Is AppBase.ENUM_ARCHIVETYPE Then
            CompressSetting.SelectedType = sender.Tag
        End If
    End Sub

    Private Sub Zip_cmbLv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zip_cmbLv.SelectedIndexChanged
        ' The guard turns this into a no-op while no setting exists. The LostFocus handlers have
        ' no such guard and rely on Shown having run first.
        If CompressSetting Is Nothing OrElse CompressSetting.Zip Is Nothing Then Exit Sub
        With CompressSetting.Zip
            .nLv = AppBase.Archive.ZipOptionConfig.GetCompressionLevel(Me.Zip_cmbLv.SelectedItem)
        End With
    End Sub

    Private Sub Rar_cmbLv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rar_cmbLv.SelectedIndexChanged
        If CompressSetting Is Nothing OrElse CompressSetting.Rar Is Nothing Then Exit Sub
        With CompressSetting.Rar
            .nLv = AppBase.Archive.RarOptionConfig.GetCompressionLevel(Me.Rar_cmbLv.SelectedItem)
        End With
    End Sub

    Private Sub Zip_txtIgnoreExt_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zip_txtIgnoreExt.LostFocus
        CompressSetting.Zip.IgnoreExt = Me.Zip_txtIgnoreExt.Text
        ' Reading the property back makes the box show the text as the setting holds it, not as
        ' the user typed it.
        Me.Zip_txtIgnoreExt.Text = CompressSetting.Zip.IgnoreExt
    End Sub

    Private Sub Zip_txtStoreExt_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zip_txtStoreExt.LostFocus
        CompressSetting.Zip.StoreExt = Me.Zip_txtStoreExt.Text
        Me.Zip_txtStoreExt.Text = CompressSetting.Zip.StoreExt
    End Sub

    Private Sub Rar_txtIgnoreExt_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rar_txtIgnoreExt.LostFocus
        CompressSetting.Rar.IgnoreExt = Me.Rar_txtIgnoreExt.Text
        Me.Rar_txtIgnoreExt.Text = CompressSetting.Rar.IgnoreExt
    End Sub

    Private Sub Rar_txtStoreExt_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rar_txtStoreExt.LostFocus
        CompressSetting.Rar.StoreExt = Me.Rar_txtStoreExt.Text
        Me.Rar_txtStoreExt.Text = CompressSetting.Rar.StoreExt
    End Sub

    Private Sub Rar_numThread_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rar_numThread.ValueChanged
        ' Same guard as for the level lists.
        If CompressSetting Is Nothing OrElse CompressSetting.Rar Is Nothing Then Exit Sub
        ' NumericUpDown.Value is a Decimal, so it is converted before storing.
        CompressSetting.Rar.nThread = Convert.ToInt32(Me.Rar_numThread.Value)
    End Sub

    Private Sub Rar_numRR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rar_numRR.ValueChanged
        If CompressSetting Is Nothing OrElse CompressSetting.Rar Is Nothing Then Exit Sub
        CompressSetting.Rar.nRecoveryRecord = Convert.ToInt32(Me.Rar_numRR.Value)
    End Sub
End Class
